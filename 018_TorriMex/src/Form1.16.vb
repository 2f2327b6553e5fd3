' Handles a group of main-form events: the favourites context menu, sidebar sizing, the auto-feed
' print-button timer, the license and calibration-data banner, the scan-format calibration
' assistant and the scanner-orientation button. The calibration assistant is driven from two
' sides. DoSizeCalibration creates frmSizeCalibration and subscribes QueryAutoCropCoords to its
' event. Each time the dialog raises that event, the current crop measurement is read back from
' CamControl1 and PerformCalibrationSteps advances one step of a counter stored on the dialog.
' CheckLicenseAndRefImageRetrieval combines a one-time remote license import, VerifyULic and a
' per-serial DBCheck setting, which the LinkLabel2 handlers write before running it again.
Imports System.Threading
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Management
Imports System.Drawing.Drawing2D
Imports log4net
Imports TorriMex.Telratro
Imports AxSC_MVCAM1Lib

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' ============================================================================
    '   Variables
    ' ============================================================================





    Private Sub ContextMenuStrip_LV_Favourites_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip_LV_Favourites.Opening

        ' Edit, open, open-in-explorer and delete act on a single favourite, so they are enabled
        ' only when exactly one item is selected; New is not touched here and stays enabled
        ' whatever the selection.
        If LV_Favourites.SelectedItems.Count <> 1 Then
            Ctx_Menu_Fav_Delete.Enabled = False
            CtxMenu_Fav_Edit.Enabled = False
            CtxMenu_Fav_Open.Enabled = False
            CtxMenu_Fav_OpenInExplorer.Enabled = False
        Else
            Ctx_Menu_Fav_Delete.Enabled = True
            CtxMenu_Fav_Edit.Enabled = True
            CtxMenu_Fav_Open.Enabled = True
            CtxMenu_Fav_OpenInExplorer.Enabled = True
        End If

        ' iCount counts the items left visible; each item is hidden when its EasyGUI element is
        ' "0" and shown for any other value.
        Dim iCount As Integer = 0

        If m_EasyGUI.GetElement("contextmenu_favourite_edit") = "0" Then
            CtxMenu_Fav_Edit.Visible = False
        Else
            CtxMenu_Fav_Edit.Visible = True
            iCount = iCount + 1
        End If

        If m_EasyGUI.GetElement("contextmenu_favourite_open") = "0" Then
            CtxMenu_Fav_Open.Visible = False
        Else
            CtxMenu_Fav_Open.Visible = True
            iCount = iCount + 1
        End If

        If m_EasyGUI.GetElement("contextmenu_favourite_openinexplorer") = "0" Then
            CtxMenu_Fav_OpenInExplorer.Visible = False
        Else
            CtxMenu_Fav_OpenInExplorer.Visible = True
            iCount = iCount + 1
        End If

        If m_EasyGUI.GetElement("contextmenu_favourite_new") = "0" Then
            Ctx_Menu_Fav_New.Visible = False
        Else
            Ctx_Menu_Fav_New.Visible = True
            iCount = iCount + 1
        End If

        If m_EasyGUI.GetElement("contextmenu_favourite_delete") = "0" Then
            Ctx_Menu_Fav_Delete.Visible = False
        Else
            Ctx_Menu_Fav_Delete.Visible = True
            iCount = iCount + 1
        End If

        ' With every configurable item hidden the menu would open empty, so opening is cancelled
        ' and a notice is shown instead.
        If iCount = 0 Then
            e.Cancel = True
            MsgBox("Kein Kontextmenü verfügbar", vbInformation, "Hinweis")
        End If
    End Sub

    Private Sub Ctx_Menu_Fav_Delete_Click(sender As Object, e As EventArgs) Handles Ctx_Menu_Fav_Delete.Click
        Fav_Delete()

    End Sub

    Private Sub CtxMenu_Fav_Edit_Click(sender As Object, e As EventArgs) Handles CtxMenu_Fav_Edit.Click
        Fav_Edit()

    End Sub

    Private Sub CtxMenu_Fav_OpenInExplorer_Click(sender As Object, e As EventArgs) Handles CtxMenu_Fav_OpenInExplorer.Click
        If LV_Favourites.SelectedItems.Count = 1 Then
            ' The favourite's data travels on the list item's Tag; the folder is handed to
            ' Process.Start only if it still exists, otherwise the click does nothing.
            Dim selFav As FavData = DirectCast(LV_Favourites.SelectedItems(0).Tag, FavData)

            If System.IO.Directory.Exists(selFav.FavPath) Then
                Process.Start(selFav.FavPath)
            End If
        End If
    End Sub

    Private Sub CtxMenu_Fav_Open_Click(sender As Object, e As EventArgs) Handles CtxMenu_Fav_Open.Click
        If LV_Favourites.SelectedItems.Count = 1 Then
            Dim selFav As FavData = DirectCast(LV_Favourites.SelectedItems(0).Tag, FavData)

            ' Same existence check as for explorer: a favourite whose folder no longer exists is
            ' not passed to the file dialog.
            If System.IO.Directory.Exists(selFav.FavPath) Then
                UserAction_OpenFileDialog(selFav)
            End If
        End If
    End Sub

    Private Sub Ctx_Menu_Fav_New_Click(sender As Object, e As EventArgs) Handles Ctx_Menu_Fav_New.Click
        AddFavourite()
    End Sub

    ''' <summary>
    ''' The options dialog reports the barcode switch as a Boolean; it is persisted as the string
    ''' "1" or "0" under BarcodesEnabled.
    ''' </summary>
    Private Sub m_frmOptionsDialog_SetBarcodeEnabled(bEnabled As Boolean) Handles m_frmOptionsDialog.SetBarcodeEnabled
        If bEnabled Then
            m_toolboxHelper.SetSetting("BarcodesEnabled", "1")
        Else
            m_toolboxHelper.SetSetting("BarcodesEnabled", "0")
        End If
    End Sub

    ''' <summary>
    ''' DoWork runs on a BackgroundWorker thread-pool thread, so the monitor start-up check does not
    ''' block the UI thread.
    ''' </summary>
    Private Sub m_bgWorker_StartSceyeMonitor_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_bgWorker_StartSceyeMonitor.DoWork
        StartSceyeMonitorIfNotRunning()
    End Sub

    Private Sub SplitContainer2_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer2.SplitterMoved
        PositionSidebar()
    End Sub

    ''' <summary>
    ''' Sizes the favourites row of the sidebar to the number of tile rows the print-and-email list
    ''' uses; nothing happens in the auto-feed layout.
    ''' </summary>
    Private Sub PositionSidebar()
        If m_bAutoFeedGUI = False Then
            Dim lRows As New List(Of Integer)

            ' Tiles on the same row share a Position.Y, so the count of distinct Y values is the
            ' row count; seven tiles laid out three per row give three distinct values.
            For i As Integer = 0 To LV_Print_and_Email.Items.Count - 1

                Dim iRow As Integer = LV_Print_and_Email.Items(i).Position.Y

                If lRows.Contains(iRow) = False Then
                    lRows.Add(iRow)
                End If
            Next

            ' Before initialization nothing is resized or saved, so early layout events do not
            ' overwrite the stored splitter distance.
            If m_bInitialized Then
                ' Three rows with a tile height of 80 give 240, and the row below is set to 90
                ' percent of that, 216.
                Dim iFavouriteHeight As Integer = lRows.Count * LV_Print_and_Email.TileSize.Height

                If LV_Print_and_Email.Items.Count > 3 Then
                    ' This check needs at least four items to index; when all four lack an image
                    ' key the row collapses to zero, and with three or fewer tiles the row is
                    ' always sized from the row count.
                    If LV_Print_and_Email.Items(0).ImageKey = "" And LV_Print_and_Email.Items(1).ImageKey = "" And LV_Print_and_Email.Items(2).ImageKey = "" And LV_Print_and_Email.Items(3).ImageKey = "" Then
                        TLP_Sidebar.RowStyles(0).Height = 0
                    Else
                        TLP_Sidebar.RowStyles(0).Height = iFavouriteHeight * 0.9
                    End If
                Else
                    TLP_Sidebar.RowStyles(0).Height = iFavouriteHeight * 0.9
                End If

                ' The current distance is saved before the clamp below, and never as less than
                ' 128.
                m_toolboxHelper.SetSetting("FavSplitterDistance", Math.Max(128, SplitContainer2.SplitterDistance))

                ' Fixing Panel1 keeps the favourites panel at its width when the split container
                ' is resized.
                SplitContainer2.FixedPanel = FixedPanel.Panel1

                If LV_Print_and_Email.Items.Count > 0 Then
                    ' Panel1 is capped at four and a half tile widths; with 100-pixel tiles a
                    ' wider panel is pulled back to a splitter distance of 450.
                    If SplitContainer2.Panel1.Width > (LV_Print_and_Email.TileSize.Width * 4.5) Then
                        SplitContainer2.SplitterDistance = LV_Print_and_Email.TileSize.Width * 4.5
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Polls the document state on each tick so the toolbuttons and print button follow the current
    ''' page count and selection in the auto-feed layout.
    ''' </summary>
    Private Sub m_tmrAutoFeedGUITransferButton_Tick(sender As Object, e As EventArgs) Handles m_tmrAutoFeedGUITransferButton.Tick
        If m_bAutoFeedGUI = True Then
            'Disable toolbuttons and transfer button if keine Seite in der last selection steht.

            Dim iTotalPageCount As Integer = m_MultiDok.GetTotalDocumentPageCount(True)

            ' With no pages both ToggleTwainButtons flags are False and the print button is
            ' disabled; RefreshButtonColor follows each change so the button's look matches
            ' ButtonDisabled.
            If iTotalPageCount = 0 Then
                ToggleTwainButtons(False, False)
                Button_Twain_Print.ButtonDisabled = True
                Button_Twain_Print.Enabled = False
                Button_Twain_Print.RefreshButtonColor()
            Else
                ' More than one document in the selection list passes True as the first flag, a
                ' single one passes False; in both cases the print button is enabled.
                If m_MultiDok.GetDocumentSelectionList.Count > 1 Then
                    ToggleTwainButtons(True, True)
                    Button_Twain_Print.ButtonDisabled = False
                    Button_Twain_Print.Enabled = True
                    Button_Twain_Print.RefreshButtonColor()
                Else
                    ToggleTwainButtons(False, True)
                    Button_Twain_Print.ButtonDisabled = False
                    Button_Twain_Print.Enabled = True
                    Button_Twain_Print.RefreshButtonColor()
                End If
            End If
        End If
    End Sub

    Private Sub m_tmrHeartBeat_Tick(sender As Object, e As EventArgs) Handles m_tmrHeartBeat.Tick
        ' Each tick forwards a fixed argument of 100 to the timing manager.
        m_TimingManager.Heartbeat(100)
    End Sub

    ''' <summary>
    ''' Builds a pipe-separated query of product name, serial and license string, such as
    ''' "Autoscan|&lt;serial&gt;|&lt;license&gt;" for type 0 or "PDFPlus|..." for type 1.
    ''' </summary>
    Private Function VerifyULic(strUlic As String, ByVal strSerial As String, iType As Integer) As Boolean
        Dim strErrorcode As String = ""
        Dim strReason As String = ""
        Dim strExplaination As String = ""

        Dim strStub As String = ""

        Select Case iType
            Case 0
                strStub = "Autoscan" + "|" + strSerial + "|" + strUlic
            Case 1
                strStub = "PDFPlus" + "|" + strSerial + "|" + strUlic

        End Select

        ' Both conditions are needed: a non-negative result with any error code other than "OK"
        ' still fails the check.
        Dim strResult As Integer = m_toolboxHelper.License_Query(strStub, strErrorcode, strReason, strExplaination)
        If strResult >= 0 AndAlso strErrorcode = "OK" Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Decides whether to show the banner about missing calibration data, after first trying, once
    ''' per run, to import licenses from a shared folder. bMissingDataText set to True means the
    ''' banner is hidden.
    ''' </summary>
    Private Sub CheckLicenseAndRefImageRetrieval()
        Dim bMissingDataText As Boolean = False
        ' A serial of 0 skips all license and setting work; the banner is then hidden and its text
        ' left empty.
        Dim iSn As Integer = CamControl1.GetSerialNum
        Dim strMissingData As String = ""

        ''Beim Start nochmal nach RemoteLicSn prüfen

        If iSn = 0 Then
            bMissingDataText = True
        Else

            If m_bRemoteLicenseStoreChecked = False Then
                ' The flag is set before the import is tried, so a failed import is not retried on
                ' later calls in this run.
                m_bRemoteLicenseStoreChecked = True

                'Checken ob eine GlobalLicenseFolder.txt im Installationpfad von TorriMex liegt und ob diese noch nicht kopiert wurde
                If File.Exists(My.Application.Info.DirectoryPath & "\GlobalLicenseFolder.txt") Then
                    Dim bHasLic As Boolean = False

                    ' The shared folder is used only when the ASCN feature is not yet present for
                    ' this serial; if it is, bHasLic stays False and the import below is skipped.
                    If Not CheckSceyeFeature("ASCN", iSn) Then
                        Dim strPath_2 As String = ""

                        Try
                            strPath_2 = File.ReadAllText(My.Application.Info.DirectoryPath & "\GlobalLicenseFolder.txt")
                        Catch ex As Exception
                            ' A read error is reported but not rethrown; strPath_2 then stays
                            ' empty and no copy is attempted.
                            MsgBox("Error reading file " & My.Application.Info.DirectoryPath & "\GlobalLicenseFolder.txt" & vbNewLine & ex.Message, vbExclamation, "License Import")
                        End Try

                        ' The file's trimmed content is the remote folder path; a file holding
                        ' only whitespace counts as no path.
                        If strPath_2.Trim.Length > 0 Then
                            strPath_2 = strPath_2.Trim
                            'Checken, ob es die lic datei bereits gibt
                            If Globals_CheckLocalLicenseFile(iSn) = False Then
                                'Wenn Nicht, dann von dort nach Landator kopieren
                                If Globals_CopyRemoteLicenseFileToLocal(iSn, strPath_2) Then
                                    'Checken, ob es den lic gibt?
                                    bHasLic = True
                                End If
                            Else
                                ' An existing local license file counts as having a license
                                ' without copying from the remote folder.
                                bHasLic = True

                            End If
                        End If
                    End If

                    If bHasLic = True Then
                        Dim strAutoscaneLic As String = ""
                        Dim strPdfPlusLic As String = ""

                        ' The import fills both license strings by reference; an empty string
                        ' means that product is skipped below.
                        If Globals_ImportLicenseFile(iSn, strAutoscaneLic, strPdfPlusLic) Then
                            'Akzeptieren
                            CamControl1.SetSpecialFeatures(15, 1)

                            'Autoscan Licence
                            If strAutoscaneLic.Length > 0 Then
                                ' Each string is checked with VerifyULic before the feature is
                                ' recorded, so a string that fails verification leaves that
                                ' feature unregistered.
                                If VerifyULic(strAutoscaneLic, iSn, 0) Then
                                    m_toolboxHelper.License_CreateOrUpdate(1, iSn, "license@scanner-vendor.example", "ASCN", 1)
                                End If
                            End If

                            'pdfPlus Licence
                            If strPdfPlusLic.Length > 0 Then
                                If VerifyULic(strPdfPlusLic, iSn, 1) Then
                                    m_toolboxHelper.License_CreateOrUpdate(1, iSn, "license@scanner-vendor.example", "PDFP", 1)
                                End If
                            End If

                            ' Runs after a successful import whether or not either verification
                            ' succeeded.
                            CopyAllLicFilesToProgramData()

                            'Lastly, check if we should do AutoScanning and CalibColorCorrections again
                            If CheckSceyeFeature("ASCN", iSn) Then
                                HandleUserRegistration_AutoScanAndColCalibCorr(1)
                            End If
                        End If
                    End If
                End If
            End If

            ' DBCheck_<serial> becomes "1" when the user dismisses the banner through LinkLabel2;
            ' any other value, including the default "0", keeps the banner eligible.
            Dim strParam As String = m_toolboxHelper.GetSetting("DBCheck_" & iSn, "0")

            If strParam <> "1" Then
                strMissingData = m_clsLanguage.GetText("checklicense_missing_label", "calibration data not obtained yet")

                ' The banner is still hidden when license files were copied from ProgramData or a
                ' DeviceLic_<serial>.dat exists under APPDATA\TorriMex; only when neither holds is
                ' it shown with the missing-data text.
                If m_bLicFilesCopiedFromProgramData Then
                    bMissingDataText = True
                Else

                    If File.Exists(Environment.GetEnvironmentVariable("APPDATA") & "\TorriMex" & "\DeviceLic_" & iSn & ".dat") Then
                        bMissingDataText = True
                    End If
                End If
            Else
                bMissingDataText = True
            End If

        End If

        Label_LicRefWarning.Text = strMissingData

        Dim strDownload As String = m_clsLanguage.GetText("checklicense_download_linklabel", "download here")
        LinkLabel1.Text = strDownload

        Dim strDontShowAgain As String = m_clsLanguage.GetText("checklicense_dontshowagain_linklabel", "don't show license information again")
        LinkLabel2.Text = strDontShowAgain
        ' The serial travels on the Tag so the LinkLabel2 handlers can write the per-serial
        ' DBCheck setting.
        LinkLabel2.Tag = iSn


        If bMissingDataText Then
            Label_LicRefWarning.Visible = False
            LinkLabel1.Visible = False
            LinkLabel2.Visible = False
            ' Refresh forces an immediate repaint so the banner change shows at once.
            Me.Refresh()
        Else
            Label_LicRefWarning.Visible = True
            LinkLabel1.Visible = True
            LinkLabel2.Visible = True
            Me.Refresh()
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) _
                                                        Handles LinkLabel1.LinkClicked
        'This will "click" the settings button
        ShowOptionsDialog()
        ' ResetRibbonButtons runs after ShowOptionsDialog returns.
        ResetRibbonButtons()
    End Sub

    Private Sub Button_Twain_Print_ButtonClicked(bControlKey As Boolean) Handles Button_Twain_Print.ButtonClicked
        UserAction_Print()
    End Sub

    Private Sub LinkLabel2_Click(sender As Object, e As EventArgs) Handles LinkLabel2.Click
        If m_toolboxHelper IsNot Nothing Then
            If LinkLabel2.Tag IsNot Nothing Then
                ' Records the dismissal for the tagged serial and re-runs the check, which then
                ' hides the banner.
                Dim iSn As Integer = CType(LinkLabel2.Tag, Integer)
                m_toolboxHelper.SetSetting("DBCheck_" & iSn, "1")
            End If
        End If

        CheckLicenseAndRefImageRetrieval()
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        If m_toolboxHelper IsNot Nothing Then
            If LinkLabel2.Tag IsNot Nothing Then
                Dim iSn As Integer = CType(LinkLabel2.Tag, Integer)
                ' Same as the Click handler: records the dismissal for the tagged serial and
                ' re-evaluates the banner.
                m_toolboxHelper.SetSetting("DBCheck_" & iSn, "1")
            End If
        End If

        CheckLicenseAndRefImageRetrieval()
    End Sub

    ''' <summary>
    ''' Runs the size-calibration assistant modally, then restores the background mode: on success
    ''' optimized white is switched off and saved as 0, on cancel the stored OptimizedWhite choice
    ''' is applied again.
    ''' </summary>
    Private Sub DoSizeCalibration(Optional bCtrlKeyPressed As Boolean = False)
        ' A leftover dialog is closed and its handler removed first, so QueryAutoCropCoords is not
        ' subscribed to two dialogs at once.
        If m_frm_calib IsNot Nothing Then
            m_frm_calib.Hide()
            m_frm_calib.Close()
            RemoveHandler m_frm_calib.QueryAutoCropCoords, AddressOf QueryAutoCropCoords
            m_frm_calib = Nothing
        End If

        m_frm_calib = New frmSizeCalibration
        m_frm_calib.StartPosition = FormStartPosition.CenterParent
        m_frm_calib.ShowInTaskbar = False
        ' The Ctrl state goes to the dialog, which passes it back in each QueryAutoCropCoords
        ' call, where it selects the alternate crop code in step 3.
        m_frm_calib.m_bCtrlKeyPressedInMainForm = bCtrlKeyPressed

        AddHandler m_frm_calib.QueryAutoCropCoords, AddressOf QueryAutoCropCoords

        'Language stuff
        m_frm_calib.lblTitle_SizeCalibrationAssistant.Text = m_clsLanguage.GetText("assist_sizecalibration_title", "Scan format calibration assistant")
        m_frm_calib.Label1.Text = m_clsLanguage.GetText("assist_sizecalibration_desc", "Please put a white sheet of paper (size A4) centered in the scan area")
        m_frm_calib.m_strStatus_OK = m_clsLanguage.GetText("assist_sizecalibration_ok", "Sheet found.")
        m_frm_calib.m_strStatus_FAIL = m_clsLanguage.GetText("assist_sizecalibration_fail", "No sheet found.")

        m_frm_calib.Btn_OK.Text = m_clsLanguage.GetText("assist_sizecalibration_button_ok", "Perform calibration")
        m_frm_calib.Btn_Cancel.Text = m_clsLanguage.GetText("assist_sizecalibration_button_cancel", "Cancel")

        ' Manual white balance is turned off for the assistant only when it was on (state 1), and
        ' re-enabled at the end under the same condition.
        Dim iManualWhiteBalanceState As Integer = IsManualWhiteBalanceEnabled()
        If iManualWhiteBalanceState = 1 Then
            TemporarilyDisableManualWhiteBalance()
        End If

        gLog.Info("show calib dialog")
        ' ShowDialog blocks until the assistant closes; calibration steps run meanwhile through
        ' the QueryAutoCropCoords event.
        m_frm_calib.ShowDialog(Me)

        CamControl1.SetSpecialFeatures(800, 8)

        m_frm_calib.Hide()
        m_frm_calib.Close()
        m_frm_calib.Dispose()

        If m_frm_calib.m_bOK Then
            'Go to White BG
            CamControl1.SetSpecialFeatures(800, 11)
            ' Eleven passes of 100 ms (i from 0 to 10) give the camera about 1.1 seconds while
            ' DoEvents keeps the window responsive.
            Dim i As Integer = 0

            Do While i <= 10
                Thread.Sleep(100)
                System.Windows.Forms.Application.DoEvents()
                i = i + 1
            Loop

            CamControl1.SetSpecialFeatures(800, 0)
            m_toolboxHelper.SetSetting("OptimizedWhite", "0")
            m_Options.OptimizedWhite = 0
            SetButtonState_OptimizeBG(0)
        Else
            'Go to restoredstate OptimizeWhite
            CamControl1.SetSpecialFeatures(800, 11)

            Dim i As Integer = 0
            Do While i <= 10
                Thread.Sleep(100)
                System.Windows.Forms.Application.DoEvents()
                i = i + 1
            Loop

            ' OptimizedWhite 0 maps to background code 0 and any other value to 1, with the ribbon
            ' button state set to match.
            If m_Options.OptimizedWhite = 0 Then
                CamControl1.SetSpecialFeatures(800, 0)
                SetButtonState_OptimizeBG(0)
            Else
                CamControl1.SetSpecialFeatures(800, 1)
                SetButtonState_OptimizeBG(1)
            End If
        End If

        If iManualWhiteBalanceState = 1 Then
            ReEnableManualWhiteBalance()
        End If
    End Sub

    ''' <summary>
    ''' Advances the calibration by at most one step per call, using the dialog's
    ''' m_iCalibrationProgress as the state; a hidden dialog or a negative value makes the call do
    ''' nothing.
    ''' </summary>
    Private Sub PerformCalibrationSteps(bCtrlKeyPressed As Boolean)
        If m_frm_calib.Visible Then
            If m_frm_calib.m_iCalibrationProgress >= 0 Then
                If m_frm_calib.m_iCalibrationProgress = 0 Then
                    '1) Set cam params to default
                    CamControl1.SetSpecialFeatures(800, 0)
                    m_frm_calib.m_iCalibrationProgress += 1
                ElseIf m_frm_calib.m_iCalibrationProgress = 1 Then
                    '2) Optimize bgs
                    CamControl1.SetSpecialFeatures(800, 2)
                    m_frm_calib.m_iCalibrationProgress += 1
                ElseIf m_frm_calib.m_iCalibrationProgress = 2 Then
                    '3) Crop with white bg
                    If Not bCtrlKeyPressed Then
                        CamControl1.SetSpecialFeatures(800, 3)
                    Else
                        CamControl1.SetSpecialFeatures(800, 30)
                    End If
                    m_frm_calib.m_iCalibrationProgress += 1
                ElseIf m_frm_calib.m_iCalibrationProgress = 3 Then
                    '4) Store white bg calibration
                    CamControl1.SetSpecialFeatures(800, 10)
                    m_frm_calib.m_iCalibrationProgress += 1
                ElseIf m_frm_calib.m_iCalibrationProgress = 4 Then
                    '5) Compute the size we just found
                    Thread.Sleep(500)
                    ' After the 500 ms pause progress becomes 5, a value this method never
                    ' advances, so step 6 runs only once the value is set to 6 outside this
                    ' method.
                    m_frm_calib.m_iCalibrationProgress += 1
                ElseIf m_frm_calib.m_iCalibrationProgress = 5 Then
                ElseIf m_frm_calib.m_iCalibrationProgress = 6 Then
                    '6) Set calibration size and actually do calibration
                    Dim strCode As Integer = m_frm_calib.m_Longside + (8192 * m_frm_calib.m_Shortside)
                    CamControl1.SetSpecialFeatures(510, strCode)
                    CamControl1.SetSpecialFeatures(800, 4)
                    m_frm_calib.m_iCalibrationProgress += 1
                ElseIf m_frm_calib.m_iCalibrationProgress = 7 Then
                    '7) Go to white bg
                    CamControl1.SetSpecialFeatures(800, 5)
                    m_frm_calib.m_iCalibrationProgress += 1
                ElseIf m_frm_calib.m_iCalibrationProgress = 8 Then
                    '8) Go to dark bg
                    CamControl1.SetSpecialFeatures(800, 6)
                    m_frm_calib.m_iCalibrationProgress += 1
                ElseIf m_frm_calib.m_iCalibrationProgress = 9 Then
                    '9) Go to optimized bg
                    CamControl1.SetSpecialFeatures(800, 7)
                    m_frm_calib.m_iCalibrationProgress += 1
                ElseIf m_frm_calib.m_iCalibrationProgress = 10 Then
                    'nothing to do.
                Else
                    'nothing to do
                End If
            End If

            If m_frm_calib.m_iCalibrationProgress >= 0 Then
                ' The progress bar shows the step number directly, so its Maximum must cover the
                ' highest value reached, 10.
                m_frm_calib.ProgressBar1.Value = m_frm_calib.m_iCalibrationProgress
                m_frm_calib.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the packed format code under 510 and then the calibration command, the same pair that
    ''' step 6 of the state machine sends.
    ''' </summary>
    Private Sub PerformSizeCalibration(iLongSide As Integer, iShortSide As Integer)
        ' Packed as long + 8192 × short: 2970 and 2100 give 2970 + 17,203,200 = 17,206,170; the
        ' two stay separable only while the long side is below 8192.
        Dim iCode As Integer = iLongSide + (8192 * iShortSide)
        CamControl1.SetSpecialFeatures(510, iCode)
        CamControl1.SetSpecialFeatures(800, 4)
    End Sub

    ''' <summary>
    ''' Handler for the dialog's QueryAutoCropCoords event: returns the camera's current status and
    ''' side lengths through the ByRef arguments, then advances the calibration, so each query also
    ''' drives at most one step.
    ''' </summary>
    Private Sub QueryAutoCropCoords(ByRef iLongSide As Integer, ByRef iShortSide As Integer, ByRef iStatus As Integer, bCtrlKeyPressed As Boolean)
        Dim iCurStatus As Integer = -1
        Dim iCurLongSide As Integer = -1
        Dim iCurShortSide As Integer = -1
        Dim iLeft As Integer = -1
        Dim iRight As Integer = -1
        Dim iTop As Integer = -1
        Dim iBottom As Integer = -1
        Dim iAction As Integer = -1
        Dim dAutoPercentLeft As Double = -1
        Dim dAutoPercentTop As Double = -1
        Dim strAutoEstimate As String = ""
        Dim strStatusText As String = ""

        ' GetInternalState fills all its out arguments, but only status, long side and short side
        ' are passed back; edges, action, estimate and percentages are discarded.
        CamControl1.GetInternalState(10, iCurStatus, iCurLongSide, iCurShortSide, iLeft, iRight, iTop, iBottom, iAction, strAutoEstimate, strStatusText, dAutoPercentLeft, dAutoPercentTop)

        iStatus = iCurStatus
        iLongSide = iCurLongSide
        iShortSide = iCurShortSide
        PerformCalibrationSteps(bCtrlKeyPressed)
    End Sub


    Private Sub Btn_ScannerOrientation_Click(sender As Object, e As EventArgs) Handles Btn_ScannerOrientation.Click

        ' The button's Tag holds the current orientation; clicks cycle Normal → Right → Left →
        ' Normal, and any other Tag value leaves the orientation unchanged.
        Select Case CType(Btn_ScannerOrientation.Tag, CamOrientation)
            Case CamOrientation.CamOrientationNormal
                Cam_ChangeOrientation(CamOrientation.CamOrientationRight, True)
            Case CamOrientation.CamOrientationLeft
                Cam_ChangeOrientation(CamOrientation.CamOrientationNormal, True)
            Case CamOrientation.CamOrientationRight
                Cam_ChangeOrientation(CamOrientation.CamOrientationLeft, True)
        End Select
    End Sub


End Class
