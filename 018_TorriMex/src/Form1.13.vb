' Connects the form to its scan ribbon, its document list component and its camera control, and
' turns their events into camera commands, persisted settings and status-bar updates. Ribbon
' clicks and toggle changes either run an action or save a flag through the toolbox helper, and
' most one-shot actions end by calling ResetRibbonButtons. The AutoScan, AutoGroup and AutoSave
' toggles form a chain in which each one is enabled only while the one before it is on, and
' switching one off clears the ones after it. Export progress is polled by a timer that stops
' itself at the start of each tick and restarts at the end unless the form is closing. Size
' calibration sets a shared lock flag that a delayed one-shot timer clears.
Imports System.ComponentModel
Imports System.Threading
Imports log4net
Imports TorriMex.MyAutoscanRibbon
Imports TorriMex.Telratro
Imports TorriMex.MultiDok

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Variables and Constants"

    'Flags for Auto-Feed mode

    'Local variables for LockScan event:

#End Region

    ''' <summary>
    ''' Dispatches one-shot ribbon buttons. Most branches call ResetRibbonButtons afterwards. The
    ''' viewer edit commands, the clipboard page actions, TWAIN transfer, the default-setting
    ''' dialogs and size calibration leave the ribbon state as it is. Size calibration resets the
    ''' ribbon inside PerformSizeCalibration.
    ''' </summary>
    Private Sub MyAutoscanRibbon1_ButtonClicked(aButtonIdentifier As ButtonIdentifier) Handles MyAutoscanRibbon1.ButtonClicked
        Select Case aButtonIdentifier
            Case ButtonIdentifier.ButtonScan
                DoSnapshot(False, False)
                ResetRibbonButtons()
            Case ButtonIdentifier.ButtonHelp
                ResetRibbonButtons()

            Case ButtonIdentifier.ButtonDocumentMerge
                m_MultiDok.MergeDocuments(m_MultiDok.GetDocumentSelectionList(), False)
                ResetRibbonButtons()

            Case ButtonIdentifier.ButtonDocumentSplit
                m_MultiDok.SplitDocument("")
                ResetRibbonButtons()

            Case ButtonIdentifier.ButtonDocumentShow
                m_MultiDok.ViewSelectedDocument(True)
                ResetRibbonButtons()

            Case ButtonIdentifier.ButtonTwainTransfer
                DoTransferFiles_TWAIN()

            Case ButtonIdentifier.ButtonDocumentSendMail
                UserAction_SendMail()
                ResetRibbonButtons()

            Case ButtonIdentifier.ButtonDocumentName
                ChangeFileNameDialog()
                ResetRibbonButtons()

            Case ButtonIdentifier.ButtonDeleteDocuments
                Dim strDeleteReason As String = m_clsLanguage.GetText("docs_delete_reason_user", "User delete")

                ' The dialog result decides the third argument of DeleteDocuments: 0 passes True
                ' and 1 passes False. Any other result deletes nothing, but the ribbon is still
                ' reset.
                Dim iRes As Integer = m_MultiDok.ShowDeleteDocumentDialog()
                If iRes = 0 Then
                    m_MultiDok.DeleteDocuments(False, "", True, strDeleteReason, "")
                ElseIf iRes = 1 Then
                    m_MultiDok.DeleteDocuments(False, "", False, strDeleteReason, "")
                End If

                ResetRibbonButtons()

            Case ButtonIdentifier.ButtonSoftwareSettings
                ShowOptionsDialog()
                ResetRibbonButtons()

            Case ButtonIdentifier.ButtonDocumentRename
                m_MultiDok.RenameDocument()
                ResetRibbonButtons()

            ' All image edit buttons are passed unchanged to the document viewer, which interprets
            ' the identifier itself.
            Case ButtonIdentifier.ButtonEditRotate90Left, ButtonIdentifier.ButtonEditRotate90Right, ButtonIdentifier.ButtonEditBorderRemovalDecrement, ButtonIdentifier.ButtonEditBorderRemovalIncrement, ButtonIdentifier.ButtonEditBorderRemovalReset, ButtonIdentifier.ButtonEditGammaDecrement, ButtonIdentifier.ButtonEditGammaIncrement, ButtonIdentifier.ButtonEditSaturationDecrement, ButtonIdentifier.ButtonEditSaturationIncrement, ButtonIdentifier.ButtonEditRotate1Left, ButtonIdentifier.ButtonEditRotate1Right
                m_MultiDok.SendViewerCommand(aButtonIdentifier)

            Case ButtonIdentifier.ButtonDocsTrashbox
                ShowTrashbox()
                ResetRibbonButtons()

            Case ButtonIdentifier.ButtonExtrasBookmode
                ResetRibbonButtons()
            Case ButtonIdentifier.ButtonExtrasMultiscan
                ResetRibbonButtons()
            Case ButtonIdentifier.ButtonExtrasTimescan
                ResetRibbonButtons()

            Case ButtonIdentifier.ButtonSceyeBrightnessAuto
                ' The Auto button passes the fixed value &H10000 rather than a ±1 step, so
                ' ChangeBrightness has to tell it apart from relative steps.
                ChangeBrightness(&H10000)
                ResetRibbonButtons()

            Case ButtonIdentifier.ButtonSceyeBrightnessMinus
                ChangeBrightness(-1)
                ResetRibbonButtons()

            Case ButtonIdentifier.ButtonSceyeBrightnessPlus
                ChangeBrightness(1)
                ResetRibbonButtons()
            Case ButtonIdentifier.ButtonPagesCopy
                m_MultiDok.Clipboard_CopyPages()

            Case ButtonIdentifier.ButtonPagesCut
                m_MultiDok.Clipboard_CutPages()

            Case ButtonIdentifier.ButtonPagesPaste
                m_MultiDok.Clipbard_PastePages()

            Case ButtonIdentifier.ButtonPagesSetDefaultBorderRemoval
                ShowSetDefaultBorderRemoval()

            Case ButtonIdentifier.ButtonPagesSetDefaultPostProcessing
                ShowSetDefaultPostProcessing()

            Case ButtonIdentifier.ButtonSceyeSizeCalibration
                PerformSizeCalibration()

            Case ButtonIdentifier.ButtonDocumentTransfer, ButtonIdentifier.ButtonTwainBarcodeSeparatorPage, ButtonIdentifier.ButtonPrint, ButtonIdentifier.ButtonSaveToFolder
                ' Nothing to do here
            Case Else
                ' Any identifier not listed above shows its enum name in a message box, so an
                ' unhandled new button is visible at once.
                MsgBox(aButtonIdentifier.ToString)

        End Select
    End Sub

    ''' <summary>
    ''' Sets the shared calibration lock before calibrating. It is released only by the timer
    ''' handler below, at least 500 ms after DoSizeCalibration returns, so scan processing stays
    ''' blocked during that interval too. Holding Ctrl when the button is clicked changes the
    ''' argument passed to DoSizeCalibration.
    ''' </summary>
    Private Sub PerformSizeCalibration()
        m_bLockScanProcessingDuringCalibration = True
        DoSizeCalibration(m_bCtrlKeyPressed)
        ResetRibbonButtons()

        ' A new Windows Forms timer is created on each call. It ticks on the UI thread, and its
        ' handler disables it after the first tick, so it acts as a one-shot delay.
        Dim tmrDelayedProgressBarFinish As New System.Windows.Forms.Timer
        tmrDelayedProgressBarFinish.Interval = 500
        AddHandler tmrDelayedProgressBarFinish.Tick, AddressOf Handle_Timer_UpdateScanFormatLabel
        tmrDelayedProgressBarFinish.Enabled = True
    End Sub

    ''' <summary>
    ''' Casts the sender directly, so this handler must only be attached to a
    ''' System.Windows.Forms.Timer. The label is updated before the lock is cleared, so scan
    ''' processing resumes only after the format label shows the new value.
    ''' </summary>
    Private Sub Handle_Timer_UpdateScanFormatLabel(sender As Object, e As EventArgs)
        CType(sender, System.Windows.Forms.Timer).Enabled = False
        UpdateScanFormatLabel()
        m_bLockScanProcessingDuringCalibration = False
    End Sub

    Private Sub m_MultiDok_AddFolderToDeleteListOnExit(strTempFolder As String) Handles m_MultiDok.AddFolderToDeleteListOnExit
        ' Records temporary folders raised by the document component for later deletion. The same
        ' path can be added more than once, because nothing is filtered here.
        m_lstFoldersToDeleteOnExit.Add(strTempFolder)
    End Sub

    Private Sub m_MultiDok_Button_A_Clicked(strDocIdentifier As String) Handles m_MultiDok.Button_A_Clicked
        ' The document identifier is not used. Unlike the ribbon Scan button, this snapshot passes
        ' True as its first argument.
        DoSnapshot(True, False)
    End Sub


    ''' <summary>
    ''' Applies a camera orientation to the camera control, the orientation button and, unless
    ''' bUpdateSetting is False, the stored "Orientation" setting. m_LastCamOrientation keeps the
    ''' requested value, even NotSupported. Each branch passes a different second argument to
    ''' SetSpecialFeatures.
    ''' </summary>
    Private Sub Cam_ChangeOrientation(eCamOrientation As CamOrientation, Optional bUpdateSetting As Boolean = True)
        gLog.Info("Change cam orientation: " & eCamOrientation.ToString)
        m_LastCamOrientation = eCamOrientation

        Select Case eCamOrientation
            Case CamOrientation.CamOrientationLeft
                CamControl1.SetSpecialFeatures(300, 3)
                If bUpdateSetting Then m_toolboxHelper.SetSetting("Orientation", "Left")
                TLP_Scan_Buttons.ColumnStyles(0).Width = 56
                Btn_ScannerOrientation.BackgroundImage = My.Resources.A3_portrait_left_32
                Btn_ScannerOrientation.Tag = eCamOrientation
                MyAutoscanRibbon1.Btn_Sceye_SizeCalibration.Visible = Not Is_ElementDisabled_EasyGUI("sceye_scanformat")
                MyAutoscanRibbon1.Label_Sceye_SizeCalibration.Visible = Not Is_ElementDisabled_EasyGUI("sceye_scanformat")

            Case CamOrientation.CamOrientationNormal
                CamControl1.SetSpecialFeatures(300, 0)
                If bUpdateSetting Then m_toolboxHelper.SetSetting("Orientation", "Normal")
                TLP_Scan_Buttons.ColumnStyles(0).Width = 56
                Btn_ScannerOrientation.BackgroundImage = My.Resources.A3_landscape_32
                Btn_ScannerOrientation.Tag = eCamOrientation
                MyAutoscanRibbon1.Btn_Sceye_SizeCalibration.Visible = Not Is_ElementDisabled_EasyGUI("sceye_scanformat")
                MyAutoscanRibbon1.Label_Sceye_SizeCalibration.Visible = Not Is_ElementDisabled_EasyGUI("sceye_scanformat")

            Case CamOrientation.CamOrientationRight
                CamControl1.SetSpecialFeatures(300, 1)
                If bUpdateSetting Then m_toolboxHelper.SetSetting("Orientation", "Right")
                TLP_Scan_Buttons.ColumnStyles(0).Width = 56
                Btn_ScannerOrientation.BackgroundImage = My.Resources.A3_portrait_right_32
                Btn_ScannerOrientation.Tag = eCamOrientation
                MyAutoscanRibbon1.Btn_Sceye_SizeCalibration.Visible = Not Is_ElementDisabled_EasyGUI("sceye_scanformat")
                MyAutoscanRibbon1.Label_Sceye_SizeCalibration.Visible = Not Is_ElementDisabled_EasyGUI("sceye_scanformat")

            ' An unsupported orientation collapses the first button column to width 0, which hides
            ' the orientation button. It stores "Normal" in the setting and CamOrientationNormal
            ' in the Tag, so later code reading either one treats the camera as Normal.
            Case CamOrientation.CamOrientationNotSupported
                CamControl1.SetSpecialFeatures(300, 0)
                If bUpdateSetting Then m_toolboxHelper.SetSetting("Orientation", "Normal")
                TLP_Scan_Buttons.ColumnStyles(0).Width = 0
                Btn_ScannerOrientation.BackgroundImage = My.Resources.A3_landscape_32
                Btn_ScannerOrientation.Tag = CamOrientation.CamOrientationNormal
                MyAutoscanRibbon1.Btn_Sceye_SizeCalibration.Visible = Not Is_ElementDisabled_EasyGUI("sceye_scanformat")
                MyAutoscanRibbon1.Label_Sceye_SizeCalibration.Visible = Not Is_ElementDisabled_EasyGUI("sceye_scanformat")
        End Select

        ' Called after every branch, because the button column width may have changed and the
        ' camera view must be re-laid out.
        ResizeCamControl()
    End Sub

    ''' <summary>
    ''' Handles ribbon toggle buttons. bCurrentToggleState is the state after the click. Most
    ''' branches write the new state to a setting at once, so the toggle state survives a restart.
    ''' </summary>
    Private Sub MyAutoscanRibbon1_ButtonToggleStateChanged(aButtonIdentifier As ButtonIdentifier, bCurrentToggleState As Boolean) Handles MyAutoscanRibbon1.ButtonToggleStateChanged
        Select Case aButtonIdentifier
            Case ButtonIdentifier.ButtonA4Format
                If bCurrentToggleState Then
                    m_Options.AlwaysA4 = 1
                Else
                    m_Options.AlwaysA4 = 0
                End If
                SaveOptionsToArchiveSettingsFile()

            Case ButtonIdentifier.ButtonAutoScan
                MyAutoscanRibbon1.SetScanMode(Scanmode.Autoscan)
                ' Turning AutoScan off also disables and clears AutoGroup and AutoSave and writes
                ' 0 for all three settings. This keeps the chain consistent: AutoSave never stays
                ' on without AutoGroup, and AutoGroup never stays on without AutoScan.
                If Not bCurrentToggleState Then
                    'Disable automatic transfer
                    MyAutoscanRibbon1.ButtonAutoGroupEnabled = False
                    MyAutoscanRibbon1.ButtonAutoSaveEnabled = False
                    MyAutoscanRibbon1.SetToggleState(False, ToggleButton.ButtonAutoGroup)
                    MyAutoscanRibbon1.SetToggleState(False, ToggleButton.ButtonAutoSave)

                    m_toolboxHelper.SetSetting("AutomaticCapture", "0")
                    m_toolboxHelper.SetSetting("AutomaticGroup", "0")
                    m_toolboxHelper.SetSetting("AutomaticSave", "0")

                    SetButtonsActive(True)
                Else
                    ' Turning AutoScan on only makes AutoGroup available. A button state of 0 is
                    ' lifted to NotActivated, and AutoGroup is not switched on. Auto detection is
                    ' forced to 2 because automatic capture depends on it.
                    If MyAutoscanRibbon1.ARTButton_Sceye_AutoGroup.ButtonState = 0 Then
                        MyAutoscanRibbon1.ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                    End If
                    MyAutoscanRibbon1.ButtonAutoGroupEnabled = True

                    CamControl1.SetAutoDetection(2)
                    m_toolboxHelper.SetSetting("AutomaticCapture", "1")
                    SetButtonsActive(False)
                End If

            Case ButtonIdentifier.ButtonAutoGroup
                ' Both branches clear the AutoSave toggle, so any change to AutoGroup leaves
                ' AutoSave off until the user turns it on again. AutoSave stays clickable only
                ' while AutoGroup is on.
                If Not bCurrentToggleState Then
                    MyAutoscanRibbon1.ButtonAutoSaveEnabled = False
                    m_toolboxHelper.SetSetting("AutomaticGroup", "0")
                    MyAutoscanRibbon1.SetToggleState(False, ToggleButton.ButtonAutoSave)
                Else
                    m_toolboxHelper.SetSetting("AutomaticGroup", "1")
                    MyAutoscanRibbon1.ButtonAutoSaveEnabled = True
                    MyAutoscanRibbon1.SetToggleState(False, ToggleButton.ButtonAutoSave)
                End If
            Case ButtonIdentifier.ButtonAutoSave
                If Not bCurrentToggleState Then
                    m_toolboxHelper.SetSetting("AutomaticSave", "0")
                Else
                    m_toolboxHelper.SetSetting("AutomaticSave", "1")
                End If
            Case ButtonIdentifier.ButtonSceyeColormodeColor
                ' In the auto-feed GUI the marker shows whether the chosen mode differs from the
                ' original auto-feed mode. Example: if the original is 2 (grayscale), picking
                ' colour turns it orange, and picking grayscale again makes it transparent. The
                ' same logic is repeated for modes 2 and 3 below.
                If m_bAutoFeedGUI And m_bAutoFeedColorModeSet Then
                    If m_iAutoFeedColorMode_Original = 1 Then
                        MyAutoscanRibbon1.Panel_ColormodeMarker.BackColor = Color.Transparent
                    Else
                        MyAutoscanRibbon1.Panel_ColormodeMarker.BackColor = Color.Orange
                    End If
                End If
                SetColormode(1, True)
                ' The auto-feed colour mode is tracked only once an auto-feed mode has been set.
                ' The SetColormode call above runs in either case.
                If m_bAutoFeedColorModeSet Then m_iAutoFeedColorMode = 1
            Case ButtonIdentifier.ButtonSceyeColormodeGrayscale
                If m_bAutoFeedGUI And m_bAutoFeedColorModeSet Then
                    If m_iAutoFeedColorMode_Original = 2 Then
                        MyAutoscanRibbon1.Panel_ColormodeMarker.BackColor = Color.Transparent
                    Else
                        MyAutoscanRibbon1.Panel_ColormodeMarker.BackColor = Color.Orange
                    End If
                End If
                SetColormode(2, True)
                If m_bAutoFeedColorModeSet Then m_iAutoFeedColorMode = 2
            Case ButtonIdentifier.ButtonSceyeColormodeBlackWhite
                If m_bAutoFeedGUI And m_bAutoFeedColorModeSet Then
                    If m_iAutoFeedColorMode_Original = 3 Then
                        MyAutoscanRibbon1.Panel_ColormodeMarker.BackColor = Color.Transparent
                    Else
                        MyAutoscanRibbon1.Panel_ColormodeMarker.BackColor = Color.Orange
                    End If
                End If
                SetColormode(3, True)
                If m_bAutoFeedColorModeSet Then m_iAutoFeedColorMode = 3
            Case ButtonIdentifier.ButtonSceyeLaser
                If bCurrentToggleState Then
                    CamControl1.LaserSwitch(1)
                    m_toolboxHelper.SetSetting("Laser", "1")
                Else
                    CamControl1.LaserSwitch(0)
                    m_toolboxHelper.SetSetting("Laser", "0")
                End If
            Case ButtonIdentifier.ButtonSceyeAutoCrop
                ' Turning auto crop off sets detection to 0. Automatic scanning relies on
                ' detection, so an active AutoScan chain is also switched off and its three
                ' settings are cleared. This matches what turning AutoScan off does, except that
                ' SetButtonsActive is not called here.
                If bCurrentToggleState Then
                    SetAutoDetection(2)
                Else
                    SetAutoDetection(0)
                    If MyAutoscanRibbon1.GetToggleState_Button_Autoscan() Then
                        MyAutoscanRibbon1.SetToggleState(False, ToggleButton.ButtonAutoScan)
                        MyAutoscanRibbon1.SetToggleState(False, ToggleButton.ButtonAutoGroup)
                        MyAutoscanRibbon1.SetToggleState(False, ToggleButton.ButtonAutoSave)
                        MyAutoscanRibbon1.ButtonAutoGroupEnabled = False
                        MyAutoscanRibbon1.ButtonAutoSaveEnabled = False

                        m_toolboxHelper.SetSetting("AutomaticCapture", "0")
                        m_toolboxHelper.SetSetting("AutomaticGroup", "0")
                        m_toolboxHelper.SetSetting("AutomaticSave", "0")
                    End If
                End If
            Case ButtonIdentifier.ButtonExtrasBookmode
                ' Book mode and time scan combine into one scan mode. Both on gives
                ' BookmodeAndTimescan, one on gives that mode alone, and neither gives NotSet. The
                ' other toggle's current state is read to pick the result, and the time scan
                ' branch below mirrors this.
                If bCurrentToggleState Then
                    If MyAutoscanRibbon1.RButton_Extras_Timescan.ToggleState Then
                        MyAutoscanRibbon1.SetScanMode(Scanmode.BookmodeAndTimescan)
                    Else
                        MyAutoscanRibbon1.SetScanMode(Scanmode.Bookmode)
                    End If
                Else
                    If MyAutoscanRibbon1.RButton_Extras_Timescan.ToggleState Then
                        MyAutoscanRibbon1.SetScanMode(Scanmode.Timescan)
                    Else
                        MyAutoscanRibbon1.SetScanMode(Scanmode.NotSet)
                    End If
                End If
            Case ButtonIdentifier.ButtonExtrasMultiscan
                ' Multiscan is not combined with the other extras. Turning it off sets NotSet
                ' whatever the book mode or time scan toggles show.
                If bCurrentToggleState Then
                    MyAutoscanRibbon1.SetScanMode(Scanmode.Multiscan)
                Else
                    MyAutoscanRibbon1.SetScanMode(Scanmode.NotSet)
                End If

            Case ButtonIdentifier.ButtonExtrasTimescan
                If bCurrentToggleState Then
                    If MyAutoscanRibbon1.RButton_Extras_Bookmode.ToggleState Then
                        MyAutoscanRibbon1.SetScanMode(Scanmode.BookmodeAndTimescan)
                    Else
                        MyAutoscanRibbon1.SetScanMode(Scanmode.Timescan)
                    End If
                Else
                    If MyAutoscanRibbon1.RButton_Extras_Bookmode.ToggleState Then
                        MyAutoscanRibbon1.SetScanMode(Scanmode.Bookmode)
                    Else
                        MyAutoscanRibbon1.SetScanMode(Scanmode.NotSet)
                    End If
                End If

            ' These identifiers can arrive here, but no action is taken for a toggle change.
            Case ButtonIdentifier.ButtonTwainTransfer, ButtonIdentifier.ButtonTwainBarcodeSeparatorPage, ButtonIdentifier.ButtonSceyeAutoName, ButtonIdentifier.ButtonSceyeLight, ButtonIdentifier.ButtonOrientationLeft, ButtonIdentifier.ButtonOrientationNormal, ButtonIdentifier.ButtonOrientationRight, ButtonIdentifier.ButtonDocumentSplit, ButtonIdentifier.ButtonDocumentRename, ButtonIdentifier.ButtonDocsTrashbox

        End Select
    End Sub

    ''' <summary>
    ''' Polls export jobs and mirrors them in the status strip. The timer is disabled first, so a
    ''' message box shown during the tick cannot trigger a nested tick. It is re-enabled at the end
    ''' unless the form is closing. While a synchronous export suppresses progress events, the tick
    ''' does nothing except restart the timer.
    ''' </summary>
    Private Sub m_tmrExportProgress_Tick(sender As Object, e As EventArgs) Handles m_tmrExportProgress.Tick
        Dim lstProgress As List(Of ExportProgress)
        Dim iExportCompleted = 0
        Dim iExportRemoved = 0
        Dim iExportRemaining = 0
        Dim iExportErrors = 0
        Dim strFilename = ""
        Dim iPageProgress As Integer = 0

        m_tmrExportProgress.Enabled = False

        If Not m_bFormClosing And Not m_bNoProgressEventDuringSyncExport Then
            lstProgress = m_MultiDok.GetExportProgress

            If lstProgress.Count > 0 Then
                ' iResult is read as 1 = done, 2 = in progress, 0 = held back, and anything else =
                ' error. strFilename and iPageProgress end up holding the values of the last
                ' completed entry in the list.
                For Each aProgress As ExportProgress In lstProgress
                    ' Check for Export Progress
                    If aProgress.iResult = 1 Then
                        'DONE
                        strFilename = aProgress.strExportFilename
                        iExportCompleted += 1

                        If aProgress.iPageCount > 0 Then
                            ' Gives a percentage from the zero-based page index, clamped to 0–100.
                            ' Example: index 2 of 8 pages gives 3*100/8 = 37.5, which CInt rounds
                            ' to 38. A page count of 0 is skipped, which avoids dividing by zero.
                            iPageProgress = CInt(Math.Max(0, Math.Min(100, ((aProgress.iCurrentPageIndex + 1) * 100) / aProgress.iPageCount)))
                        End If
                    ElseIf aProgress.iResult = 2 Then
                        'IN PROGRESS
                        Cursor = Cursors.WaitCursor
                        iExportRemaining += 1
                    ElseIf aProgress.iResult = 0 Then
                        'HELD BACK
                        If Not m_bNoDeletionOnEmailExport Then m_MultiDok.RemoveExportedDocument(aProgress.strDocIdentifier, aProgress.strExportFilename, m_Options)
                        iExportRemoved += 1
                    Else
                        'ERROR
                        iExportErrors += 1
                        Dim message = m_clsLanguage.GetText("status_export_error_text", "Failed to save document: ")
                        Dim title = m_clsLanguage.GetText("status_export_error_title", "Error")
                        ' An error message box is shown for each failed entry on every tick that
                        ' still reports it.
                        MsgBox(message & aProgress.strExportFilename, MsgBoxStyle.Exclamation, title)
                    End If
                Next

                ' The strip stays visible while any export is running, or when exactly one
                ' finished in this tick. Otherwise the strip is hidden, the cursor is reset and
                ' the camera is reactivated. Stored progress is cleared only when nothing remains
                ' and at least one error was seen.
                If iExportRemaining > 0 Or iExportCompleted = 1 Then
                    StatusStrip1.Visible = True
                    Cursor = Cursors.WaitCursor
                    Dim strText1 = m_clsLanguage.GetText("status_export_text1_label", "Export:")
                    Dim strText2 = m_clsLanguage.GetText("status_export_text2_label", "(%d documents remaining)")
                    ToolStripStatusLabel1.Text = strText1
                    If iExportRemaining > 0 Then
                        ToolStripStatusLabel2.Text = strFilename
                        ' The "%d" placeholder in the translated text is replaced by the count.
                        ' Example: 3 remaining gives "(3 documents remaining)".
                        ToolStripStatusLabel3.Text = strText2.Replace("%d", CStr(iExportRemaining))
                    Else
                        ToolStripStatusLabel2.Text = strFilename
                        ToolStripStatusLabel3.Text = ""
                    End If
                    ' Fixing the range at 0–100 lets iPageProgress be assigned directly as a
                    ' percentage. The range is written only when it differs.
                    If ToolStripProgressBar1.Minimum <> 0 Then ToolStripProgressBar1.Minimum = 0
                    If ToolStripProgressBar1.Maximum <> 100 Then ToolStripProgressBar1.Maximum = 100
                    ToolStripProgressBar1.Value = iPageProgress
                Else
                    Cursor = Cursors.Default
                    If iExportRemaining = 0 And iExportErrors > 0 Then
                        m_toolboxHelper.ClearExportProgress()
                    End If
                    StatusStrip1.Visible = False
                    SwitchCameraActive(True)
                End If
            End If
        End If

        If m_bFormClosing = False Then
            m_tmrExportProgress.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Sets both TWAIN buttons. RefreshButtonColor is called only when a button's state actually
    ''' changes. For the barcode button the change is judged by ButtonDisabled, and for the transfer
    ''' button by Enabled, which is kept in step with ButtonDisabled.
    ''' </summary>
    Public Sub ToggleTwainButtons(bBarcodePageEnabled As Boolean, bTransferEnabled As Boolean)
        Dim bHasToRefreshTransfer = False
        Dim bHasToRefreshBarcode = False

        If bBarcodePageEnabled Then
            If Button_Twain_Barcode.ButtonDisabled Then bHasToRefreshBarcode = True
            Button_Twain_Barcode.ButtonDisabled = False
        Else
            If Button_Twain_Barcode.ButtonDisabled = False Then bHasToRefreshBarcode = True
            Button_Twain_Barcode.ButtonDisabled = True
        End If

        If bTransferEnabled Then
            If Button_Twain_Transfer.Enabled = False Then bHasToRefreshTransfer = True
            Button_Twain_Transfer.Enabled = True
            Button_Twain_Transfer.ButtonDisabled = False
        Else
            If Button_Twain_Transfer.Enabled = True Then bHasToRefreshTransfer = True
            Button_Twain_Transfer.ButtonDisabled = True
            Button_Twain_Transfer.Enabled = False
        End If

        If bHasToRefreshTransfer = True Then Button_Twain_Transfer.RefreshButtonColor()
        If bHasToRefreshBarcode = True Then Button_Twain_Barcode.RefreshButtonColor()

    End Sub

    Private Sub m_MultiDok_DocumentSelectionChanged(lstSelectedDocuments As List(Of String)) Handles m_MultiDok.DocumentSelectionChanged
    End Sub

    ''' <summary>
    ''' When the viewer opens, the Pages tab is shown. When it closes, the ribbon switches to the
    ''' Docs tab only if a notification was requested, and otherwise keeps the current tab.
    ''' </summary>
    Private Sub m_MultiDok_DocViewerStateChanged(bEnabled As Boolean, bWithChangeTabNotificationEvent As Boolean) Handles m_MultiDok.DocViewerStateChanged
        If bEnabled Then
            MyAutoscanRibbon1.TogglePagesTab(True, AutoscanRibbonTab.Pages)
        Else
            If bWithChangeTabNotificationEvent Then
                MyAutoscanRibbon1.TogglePagesTab(False, AutoscanRibbonTab.Docs)
            Else
                MyAutoscanRibbon1.TogglePagesTab(False, AutoscanRibbonTab.NoChange)
            End If

            Dim strSelectedDocIdentifier = ""
            Dim strSelectedPageIdentifier = ""
            Dim iSelectedPageIndex As Integer = -1
            Dim strSelectedPageName = ""
            ' The current document is read before CreateOrHighlightEmptyDocument runs, so the
            ' scroll below returns to the document that was selected before that call.
            m_MultiDok.GetCurrentDocAndPageIdentifier(strSelectedDocIdentifier, strSelectedPageIdentifier, iSelectedPageIndex, strSelectedPageName)

            m_MultiDok.CreateOrHighlightEmptyDocument(False)

            ' Scroll to selected position
            m_MultiDok.ScrollToItem(strSelectedDocIdentifier, True)
        End If
    End Sub

    Private Sub m_MultiDok_GetTranslation(strKey As String, ByRef strTranslation As String, strDefaultText As String) Handles m_MultiDok.GetTranslation
        ' Lets the document component use the form's language table. The result goes back through
        ' the ByRef parameter, and strDefaultText is used as the fallback.
        strTranslation = m_clsLanguage.GetText(strKey, strDefaultText)
    End Sub

    ''' <summary>
    ''' Sizes and places the hover preview, and hides it when there is no image. The preview is
    ''' placed on the side away from the cursor. The cursor X is taken relative to the document
    ''' panel, minus the sidebar width. If that X is in the right half, the preview goes to the left
    ''' edge, and otherwise it goes to the right edge of its parent.
    ''' </summary>
    Private Sub PositionPBox_ThumbPreview()
        If PBox_ThumbPreview.Image Is Nothing Then
            PBox_ThumbPreview.Visible = False
        Else
            Dim bShowRightSide = False
            Dim iXPos = MousePosition.X - PointToScreen(Panel_Multidok.Location).X - TLP_Sidebar.Width
            If iXPos > Panel_Multidok.Width / 2 Then bShowRightSide = True

            PBox_ThumbPreview.BorderStyle = BorderStyle.FixedSingle
            ' The target height is two-thirds of the panel. A landscape image uses that value as
            ' its width, capped at 40% of the panel width. A portrait image keeps it as its
            ' height. The other side follows the image's aspect ratio. Example: a 1000×600 panel
            ' and an 800×600 image give 400, which is not above the 400 cap, so the preview is
            ' 400×300.
            Dim iHeight = CInt(Panel_Multidok.Height * 2 / 3)
            If PBox_ThumbPreview.Image.Width > PBox_ThumbPreview.Image.Height Then
                If iHeight > Panel_Multidok.Width * 4 / 10 Then
                    iHeight = CInt(Panel_Multidok.Width * 4 / 10)
                End If
                PBox_ThumbPreview.Width = iHeight
                PBox_ThumbPreview.Height = CInt(iHeight * (PBox_ThumbPreview.Image.Height / PBox_ThumbPreview.Image.Width))
            Else
                PBox_ThumbPreview.Height = iHeight
                PBox_ThumbPreview.Width = CInt(iHeight * (PBox_ThumbPreview.Image.Width / PBox_ThumbPreview.Image.Height))
            End If

            ' A preview wider than half the panel is shrunk to 40% of the panel width, keeping its
            ' ratio. Example: a 600-wide panel with a 450×600 portrait preview becomes 240×320.
            If PBox_ThumbPreview.Width > Panel_Multidok.Width / 2 Then
                ' Adjust ratio
                Dim aRatio As Double = PBox_ThumbPreview.Width / PBox_ThumbPreview.Height
                PBox_ThumbPreview.Width = CInt(Panel_Multidok.Width * 0.4)
                PBox_ThumbPreview.Height = CInt(PBox_ThumbPreview.Width / aRatio)
            End If

            If PBox_ThumbPreview IsNot Nothing Then
                If PBox_ThumbPreview.Parent IsNot Nothing Then
                    If bShowRightSide Then
                        PBox_ThumbPreview.Location = New Point(0, 0)
                    Else
                        PBox_ThumbPreview.Location = New Point(PBox_ThumbPreview.Parent.Width - PBox_ThumbPreview.Width, 0)
                    End If
                End If
            End If

            PBox_ThumbPreview.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the hovered page's full image into the preview. An empty document identifier, or a
    ''' negative result from the archive, clears the preview instead. The old image is disposed
    ''' before replacing it, and the fetched bitmap is disposed after cloning, so the picture box
    ''' owns only its clone.
    ''' </summary>
    Private Sub m_MultiDok_ListViewItemMouseHover(strDocIdentifier As String, strPageIdentifier As String) Handles m_MultiDok.ListViewItemMouseHover
        If strDocIdentifier.Length > 0 Then
            Dim bmpMaximized As Bitmap = Nothing
            Dim iRet = m_toolboxHelper.GetPageImage_Archive(strPageIdentifier, "FULL", bmpMaximized, Color.FromArgb(128, 255, 255, 255), True)
            If iRet >= 0 Then
                If PBox_ThumbPreview.Image IsNot Nothing Then
                    PBox_ThumbPreview.Image.Dispose()
                    PBox_ThumbPreview.Image = Nothing
                End If
                PBox_ThumbPreview.Image = CType(bmpMaximized.Clone, Bitmap)
                PBox_ThumbPreview.SizeMode = PictureBoxSizeMode.Zoom

                bmpMaximized.Dispose()
                bmpMaximized = Nothing
            Else
                If PBox_ThumbPreview.Image IsNot Nothing Then
                    PBox_ThumbPreview.Image.Dispose()
                    PBox_ThumbPreview.Image = Nothing
                End If

            End If
        Else
            If PBox_ThumbPreview.Image IsNot Nothing Then
                PBox_ThumbPreview.Image.Dispose()
                PBox_ThumbPreview.Image = Nothing
            End If
        End If
        ' Runs in every case. With no image, it hides the preview.
        PositionPBox_ThumbPreview()

    End Sub

    ''' <summary>
    ''' The flag is the inverse of the event argument: bEnabled True clears m_bLockEvents, and False
    ''' sets it.
    ''' </summary>
    Private Sub m_MultiDok_LockScanEvent(bEnabled As Boolean) Handles m_MultiDok.LockScanEvent
        If bEnabled Then
            m_bLockEvents = False
        Else
            m_bLockEvents = True
        End If
    End Sub

    Private Sub Form1_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        gLog.Info("SizeChanged 1")
        ' The resize handling is left to the timer's tick. Here the timer is only enabled, if it
        ' has been created.
        If m_tmrAfterSizeChanged IsNot Nothing Then m_tmrAfterSizeChanged.Enabled = True
        gLog.Info("SizeChanged 2")
    End Sub

End Class
