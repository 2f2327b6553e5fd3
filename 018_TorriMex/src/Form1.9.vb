' Sets up the main scanning window and routes ribbon events to the camera control, the settings
' store and the document list. The constructor resets state flags, loads shared TWAIN transfer
' data under a named mutex, sizes the progress bar and creates helper objects. Language changes go
' through RefreshTranslation into the ribbon, the intro form and this form's own controls. File
' names come from a template in m_strDateiName that may hold a #digits# counter or a #BCD# barcode
' slot. The page-timeout timer advances the progress dialog until its limit, then auto-exports or
' starts an empty document, and closes the dialog.
Option Explicit On

Imports System.Threading
Imports Newtonsoft.Json
Imports System.ComponentModel
Imports SceyeSphereToolboxNET
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Partial Public Class Form1
    Inherits Form



    Private m_clsWarnColor As New clsWarnColor


    Private m_OCXOrientation As Integer = 0

    Private m_objDoRefresh1Lock As New Object
    Private m_objDoRefresh2Lock As New Object

    'Sceye Toolbox Compatibility

#Region "Form created events"
    Public Sub New()
        MyBase.New()

        gLog.Info("ctor 1")

        ' Fields are reset before InitializeComponent runs; -1 marks the camera arm status and the
        ' last scan button state as not yet known.
        m_bDontShowAutistaTransferSizeWarnMessageAgain = False
        m_iCamArmStatus = -1
        m_bFormLoadComplete = False
        m_LastCamOrientation = CamOrientation.CamOrientationUnknown
        m_iLastScanButtonActiveState = -1
        m_dtStartTimestamp = Date.Now
        m_bRemoteLicenseStoreChecked = False
        ' A named system mutex is shared by every process that opens the same name, so TWAIN
        ' transfer data is read and written under one lock across processes; False means the
        ' constructor does not own it yet.
        m_TwainTransferDataMutex = New Mutex(False, "SCEYETWAIN_MULTIFEED")
        ' These three timestamps start at a fixed past value rather than Now.
        m_dateOptimizeBG_ManualButtonUpdateTimestamp = New Date(2020, 6, 1)
        m_dateManualWhiteBalance_ManualButtonUpdateTimestamp = New Date(2020, 6, 1)
        m_dateAutoBrightnessDefaultChangedTImestamp = New Date(2020, 6, 1)
        m_bLockBrightnessDefaultChangedEvent = False
        m_bScanFormatUnknown = True
        m_iUpdateGUICounter = 0
        m_lstWindowMessages = New List(Of WindowMessageFilter)

        gLog.Info("ctor 2")
        'This call is required by the Windows form designer.
        InitializeComponent()
        ' Must follow InitializeComponent, because the favourites list view and its image list are
        ' created there.
        m_FavManager = New clsFavManager(LV_Favourites, ImgList_Fav)

        'Add any initialization after the InitializeComponent() call.
        '-------------------------------------------------------------------------

        gLog.Info("ctor 3")
        CamControl1.Visible = False

        ScColoredProgressBar1.Height = 15
        ' Column width is a Single and is narrowed to the Integer Width; for a 300 px column the
        ' bar becomes 280 px wide and the label below becomes 268 px.
        ScColoredProgressBar1.Width = TableLayoutPanel9.ColumnStyles(0).Width - 20

        ScColoredProgressBar1.OrientationVertical = False
        ScColoredProgressBar1.Value = 35

        lblAutistaSessionTimeRemainingSeconds.Dock = DockStyle.None
        lblAutistaSessionTimeRemainingSeconds.Anchor = AnchorStyles.Bottom Or AnchorStyles.Top

        lblAutistaSessionTimeRemainingSeconds.Width = ScColoredProgressBar1.Width - 12

        ''-------------------------------------------------------------------------

        m_TwainTransferData = New clsTwainTransferData
        ' Load runs while the mutex is held, so another process holding the same mutex cannot
        ' write the transfer data at the same moment.
        m_TwainTransferDataMutex.WaitOne()
        m_TwainTransferData.Load()
        m_TwainTransferDataMutex.ReleaseMutex()

        m_ScanBuffer = New List(Of Bitmap)
        m_objScanBufferLock = New Object

        m_obj_LockIncrementScanProgress = New Object


        If (m_EasyGUI Is Nothing) Then
            m_EasyGUI = New clsEasyGUI()
            ' ExpertMode is set after Load, so it is True whatever Load read.
            m_EasyGUI.Load()
            m_EasyGUI.ExpertMode = True
        End If

        ' Created disabled with a 500 ms interval; no Tick handler is attached here.
        m_tmrTwainTransferClick = New System.Windows.Forms.Timer()
        m_tmrTwainTransferClick.Interval = 500
        m_tmrTwainTransferClick.Enabled = False


        gLog.Info("ctor 4")
    End Sub

#End Region

#Region "GUI Events"

    Private Sub SwitchGUI()
        Dim strTimingEventID As String
        ' CInt("102") gives 102; the returned ID pairs this start entry with the end entry written
        ' at the bottom of the method.
        strTimingEventID = m_TimingManager.CreateStartEntry(CInt("102"))


        If (m_bAutoFeedGUI = True) Then
            MyAutoscanRibbon1.ToggleTransferMode(True)
        Else
            MyAutoscanRibbon1.ToggleTransferMode(False)

        End If

        m_TimingManager.CreateEndEntry(CInt("102"), strTimingEventID)
    End Sub

#End Region

    Private Sub MyAutoscanRibbon1_MultiButtonToggleStateChanged(ByVal aButtonIdentifier As MyAutoscanRibbon.ButtonIdentifier, ByVal iToggleState As Integer) Handles MyAutoscanRibbon1.MultiButtonToggleStateChanged
        ' Toggle states: 0 turns the light off, 1 turns it on with boost, 2 turns it on without
        ' boost. Any other value returns with no change. Each handled state stores Light and
        ' BoostMode and updates the button text.
        Select Case iToggleState
            Case 0
                CamControl1.LEDSwitch(0)
                ' In the off state the boost call is made on this thread after a 100 ms sleep, so
                ' the UI thread blocks briefly.
                Thread.Sleep(100)


                If (m_toolboxHelper.GetSetting("IsBoostEnabled", "0") <> "0") Then
                    CamControl1.SetSpecialFeatures(SpecialFeatures.Boost, 0)
                End If

                m_toolboxHelper.SetSetting("Light", "0")
                m_toolboxHelper.SetSetting("BoostMode", "0")
                SetLightButtonText(0)
            Case 1
                CamControl1.LEDSwitch(1)
                ' A 100 ms one-shot timer delays the boost call until after the LED switch without
                ' blocking the UI thread; HandleBoostOn disables the timer on its first tick.
                Dim tmr As New System.Windows.Forms.Timer
                tmr.Interval = 100

                AddHandler tmr.Tick, AddressOf HandleBoostOn

                tmr.Enabled = True

                m_toolboxHelper.SetSetting("Light", "1")
                m_toolboxHelper.SetSetting("BoostMode", "1")
                SetLightButtonText(1)
            Case 2
                CamControl1.LEDSwitch(1)
                ' Same delayed pattern as state 1, but HandleBoostOff switches boost off while the
                ' LED stays on.
                Dim tmr As New System.Windows.Forms.Timer
                tmr.Interval = 100

                AddHandler tmr.Tick, AddressOf HandleBoostOff

                tmr.Enabled = True

                m_toolboxHelper.SetSetting("Light", "1")
                m_toolboxHelper.SetSetting("BoostMode", "0")
                SetLightButtonText(2)
            Case Else
                Exit Sub
        End Select


    End Sub

    ''' <summary>
    ''' Needed for COM-Port-failure of LED´S
    ''' </summary>
    Private Sub HandleBoostOn(ByVal sender As System.Object, ByVal e As EventArgs)
        ' The sender is the timer that raised Tick; disabling it makes this handler run only once.
        ' Boost is applied only when IsBoostEnabled holds something other than "0", with "0" used
        ' when the setting is absent.
        Dim myTimer = CType(sender, System.Windows.Forms.Timer)
        myTimer.Enabled = False

        If (m_toolboxHelper.GetSetting("IsBoostEnabled", "0") <> "0") Then
            CamControl1.SetSpecialFeatures(SpecialFeatures.Boost, 1)
        End If

    End Sub


    ''' <summary>
    ''' Needed for COM-Port-failure of LED´S
    ''' </summary>
    Private Sub HandleBoostOff(ByVal sender As System.Object, ByVal e As EventArgs)
        ' Same one-shot pattern as HandleBoostOn, sending boost value 0 instead of 1.
        Dim myTimer = CType(sender, System.Windows.Forms.Timer)
        myTimer.Enabled = False


        If (m_toolboxHelper.GetSetting("IsBoostEnabled", "0") <> "0") Then
            CamControl1.SetSpecialFeatures(SpecialFeatures.Boost, 0)
        End If
    End Sub

    Private Sub MyAutoscanRibbon1_QueryTrashboxStats(ByRef iDocumentCount As Integer, ByRef iFileSize As Integer) Handles MyAutoscanRibbon1.QueryTrashboxStats
        ' Both ByRef arguments are filled by the helper and so flow back to the ribbon that raised
        ' the query.
        m_toolboxHelper.GetStats_Trashbox(iDocumentCount, iFileSize)
    End Sub

#Region "TabSwitch from Ribbon"
    Private Sub MyAutoscanRibbon1_TabSwitched(ByVal aOldTab As MyAutoscanRibbon.AutoscanRibbonTab, ByVal aNewTab As MyAutoscanRibbon.AutoscanRibbonTab) Handles MyAutoscanRibbon1.TabSwitched
        ' Entering the Pages tab opens the viewer for the selected document unless it is already
        ' active. Leaving Pages closes it. Switches between two other tabs do nothing.
        If (aNewTab = MyAutoscanRibbon.AutoscanRibbonTab.Pages) Then
            If (m_MultiDok.ViewerActive = False) Then
                m_MultiDok.ViewSelectedDocument(False)
            End If
        ElseIf (aOldTab = MyAutoscanRibbon.AutoscanRibbonTab.Pages) Then
            If (m_MultiDok.ViewerActive) Then
                m_MultiDok.CloseDocViewer(False)
            End If
        End If
    End Sub
#End Region

#Region "Language changed"
    Private Sub MyAutoscanRibbon1_UpdateLanguage(ByVal Lng As String) Handles MyAutoscanRibbon1.UpdateLanguage
        RefreshTranslation(Lng)
    End Sub

    ''' <summary>
    ''' Initially called.
    ''' </summary>
    Private Sub UpdateLanguage(ByVal language As String) Handles m_ApplicationIntroForm.UpdateLanguage
        ' Raised by the intro form; shares the same path as a language change from the ribbon.
        RefreshTranslation(language)
    End Sub


    ''' <summary>
    ''' Any exception inside is logged, and every step after the failing one is skipped. If
    ''' m_ApplicationIntroForm is Nothing, only its translation is skipped.
    ''' </summary>
    Public Sub RefreshTranslation(ByVal Lng As String)
        Try
            ' The language is saved only when the helper exists and Lng is non-empty, but
            ' LoadLanguage below still runs with whatever Lng holds.
            If Not m_toolboxHelper Is Nothing AndAlso Not (Lng Is Nothing) AndAlso Lng.Length > 0 Then
                m_toolboxHelper.SetSetting("ApplicationLanguage", Lng)
            End If

            m_clsLanguage.LoadLanguage(Lng)

            ' Stays -1 unless the auto-feed GUI is active, a color mode was set and the original
            ' mode is 1, 2 or 3.
            Dim selectedColorMode As Integer = -1

            If (Me.m_bAutoFeedGUI = True And Me.m_bAutoFeedColorModeSet = True) Then
                Select Case Me.m_iAutoFeedColorMode_Original
                    Case 1
                        selectedColorMode = 1
                    Case 2
                        selectedColorMode = 2
                    Case 3
                        selectedColorMode = 3
                End Select
            End If

            ' The original DPI maps to an index for the ribbon: 100→0, 150→1, 200→2, 300→3, 400→4.
            ' In auto-feed with a resolution set but any other DPI, such as 600, no case matches
            ' and the ribbon is not retranslated. Outside that case -1 is passed.
            If (Me.m_bAutoFeedGUI = True And Me.m_bAutoFeedResolutionSet = True) Then
                Select Case Me.m_iAutoFeedDPI_Original
                    Case 100

                        MyAutoscanRibbon1.UpdateTranslation(Me.m_clsLanguage, Me.m_bA3Cam, Me.m_bCam_S_Type, 0, selectedColorMode)
                    Case 150
                        MyAutoscanRibbon1.UpdateTranslation(Me.m_clsLanguage, Me.m_bA3Cam, Me.m_bCam_S_Type, 1, selectedColorMode)
                    Case 200
                        MyAutoscanRibbon1.UpdateTranslation(Me.m_clsLanguage, Me.m_bA3Cam, Me.m_bCam_S_Type, 2, selectedColorMode)
                    Case 300
                        MyAutoscanRibbon1.UpdateTranslation(Me.m_clsLanguage, Me.m_bA3Cam, Me.m_bCam_S_Type, 3, selectedColorMode)
                    Case 400
                        MyAutoscanRibbon1.UpdateTranslation(Me.m_clsLanguage, Me.m_bA3Cam, Me.m_bCam_S_Type, 4, selectedColorMode)
                End Select
            Else
                MyAutoscanRibbon1.UpdateTranslation(Me.m_clsLanguage, Me.m_bA3Cam, Me.m_bCam_S_Type, -1, selectedColorMode)
            End If

            If Not m_ApplicationIntroForm Is Nothing Then
                m_ApplicationIntroForm.UpdateTranslation(m_clsLanguage)
            End If

            ' This form's own controls are translated last, after the ribbon and intro form, and
            ' then the scan format label is refreshed.
            UpdateTranslation(m_clsLanguage)
            UpdateScanFormatLabel()

        Catch ex As Exception
            gLog.Info("RefreshTranslation failed: " & ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Assumes LV_Print_and_Email holds at least four items; indexes 0 to 3 are written directly.
    ''' </summary>
    Private Sub UpdateTranslation(ByRef LngObj As Telratro.ClsLanguage)


        'Favourite Translation
        Me.LV_Print_and_Email.Items(0).Text = LngObj.GetText("LV_OPEN", "Open")
        Me.LV_Print_and_Email.Items(1).Text = LngObj.GetText("LV_SAVE_AS", "Save as")
        Me.LV_Print_and_Email.Items(2).Text = LngObj.GetText("LV_PRINT", "Print")
        Me.LV_Print_and_Email.Items(3).Text = LngObj.GetText("LV_MAIL", "Mail")

        Me.ToolTip1.SetToolTip(Me.Button_AddFav, LngObj.GetText("favourite_add_tt", "add favourite"))
        Me.ToolTip1.SetToolTip(Me.Button_DeleteFav, LngObj.GetText("favourite_delete_tt", "delete favourite"))
        Me.ToolTip1.SetToolTip(Me.Button_EditFav, LngObj.GetText("favourite_edit_tt", "edit favourite"))
        Me.ToolTip1.InitialDelay = 1500


        Me.Ctx_Menu_Fav_Delete.Text = LngObj.GetText("favourite_contextmenu_delete", "delete entry")
        Me.CtxMenu_Fav_Edit.Text = LngObj.GetText("favourite_contextmenu_edit", "edit entry")
        Me.CtxMenu_Fav_Open.Text = LngObj.GetText("favourite_contextmenu_open", "open")
        Me.CtxMenu_Fav_OpenInExplorer.Text = LngObj.GetText("favourite_contextmenu_openinexplorer", "open in windows explorer")
        Me.Ctx_Menu_Fav_New.Text = LngObj.GetText("favourite_contextmenu_new", "New entry")


        'Brightness
        Me.RB_Bright_1.Text = LngObj.GetText("brightnessboost_darker", "darker")
        Me.RB_Bright_2.Text = LngObj.GetText("brightnessboost_normal", "normal")
        Me.RB_Bright_3.Text = LngObj.GetText("brightnessboost_semilight", "semi-light")
        Me.RB_Bright_4.Text = LngObj.GetText("brightnessboost_light", "light")

        'Scanbutton
        Me.Btn_Scan.Text = LngObj.GetText("main_scan_button", "Scan")
        Me.ToolTip1.SetToolTip(Me.Btn_Scan, LngObj.GetText("main_scan_button_tooltip", "perform scan"))

        'Manuel white balance button
        Me.Btn_ManualWhiteBalance.Text = ""
        Me.ToolTip1.SetToolTip(Me.Btn_ManualWhiteBalance, LngObj.GetText("main_manualwhitebalance_button_tooltip", "adjust color manually"))

        'OptimizeBG
        Me.Btn_OptimizeBG.Text = ""
        Me.ToolTip1.SetToolTip(Me.Btn_OptimizeBG, LngObj.GetText("main_optimizewhitebg_tooltip", "activate/deactivate optimize white background"))


        'Scanner Orientation
        Me.Btn_ScannerOrientation.Text = ""
        Me.ToolTip1.SetToolTip(Me.Btn_ScannerOrientation, LngObj.GetText("main_scannerorientation_tooltip", "change scan orientation"))


        'Color CCC Calibration
        Me.GBox_Brightness.Text = LngObj.GetText("main_scan_brightness_groupbox_title", "Brightness")
        Me.GBox_ColorCalibrationCorrection.Text = LngObj.GetText("main_scan_ccc_groupbox_title", "Color calibration")
        ' A "<br>" in the translated text becomes a line break, so long radio button captions can
        ' span two lines.
        Me.RB_CCC_0.Text = LngObj.GetText("main_scan_ccc_0_text", "NEUTRAL").Replace("<br>", vbCrLf)
        Me.RB_CCC_2.Text = LngObj.GetText("main_scan_ccc_2_text", "VIBRANT").Replace("<br>", vbCrLf)
        Me.RB_CCC_1.Text = LngObj.GetText("main_scan_ccc_3_text", "KONTRAST").Replace("<br>", vbCrLf)

        ' New fonts keep family and size but set bold, so "normal" brightness and "NEUTRAL"
        ' calibration stand out from their neighbours after each retranslation.
        Me.RB_Bright_2.Font = New System.Drawing.Font(Me.RB_Bright_2.Font.FontFamily, Me.RB_Bright_2.Font.Size, System.Drawing.FontStyle.Bold)
        Me.RB_CCC_0.Font = New System.Drawing.Font(Me.RB_CCC_0.Font.FontFamily, Me.RB_CCC_0.Font.Size, System.Drawing.FontStyle.Bold)

        Me.GBox_ColorCalibrationCorrection.BackColor = Me.GBox_Brightness.BackColor

    End Sub

#End Region


    Private Sub Form1_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        gLog.Info("ResizeEnd 1")
        ' Makes sure the split container is visible after any resize.
        If (SplitContainer1.Visible = False) Then
            SplitContainer1.Visible = True
        End If

        If (Not PBox_ThumbPreview Is Nothing) Then
            If (Not PBox_ThumbPreview.Parent Is Nothing) Then
                ' Pins the thumbnail preview to the top-right corner of its parent; for a 600 px
                ' wide parent and a 120 px preview it moves to (480, 0).
                PBox_ThumbPreview.Location = New Point(PBox_ThumbPreview.Parent.Width - PBox_ThumbPreview.Width, 0)
            End If
        End If

        gLog.Info("ResizeEnd 2")

    End Sub
    Private Sub DoWhiteCalibration()
        Dim strWhiteCalibrationTitle_Text As String
        Dim strWhiteCalibration1_Text As String
        Dim strWhiteCalibration2_Text As String

        strWhiteCalibrationTitle_Text = m_clsLanguage.GetText("SBE_WhiteCalibrationTitle_Text", "")
        strWhiteCalibration1_Text = m_clsLanguage.GetText("SBE_WhiteCalibration1_Text", "")
        strWhiteCalibration2_Text = m_clsLanguage.GetText("SBE_WhiteCalibration2_Text", "")

        ' MsgBox blocks, so the calibration starts only after the user closes the first message;
        ' the second message follows once the call returns. The texts come from the language file
        ' with empty defaults.
        MsgBox(strWhiteCalibration1_Text,
               MsgBoxStyle.Exclamation,
               strWhiteCalibrationTitle_Text)

        CamControl1.SetSpecialFeatures(SpecialFeatures.WhiteCalibration, 0)

        MsgBox(strWhiteCalibration2_Text,
               MsgBoxStyle.Information,
               strWhiteCalibrationTitle_Text)
    End Sub

#Region "Dateiname Events"
    Private Function CheckDateiNameWithHashes(ByVal strDateiName As String) As Boolean
        Dim bBackValue As Boolean

        bBackValue = False
        ' True only when the name holds a non-negative number between its first and last '#'.
        If (GetDateiNameIndex(strDateiName) >= 0) Then
            bBackValue = True
        End If
        Return bBackValue
    End Function

    ''' <summary>
    ''' Reads the counter between the first and last '#'. "Scan_#007#" has hashes at 5 and 9,
    ''' Substring(6, 3) gives "007" and the result is 7. "Doc#BCD#" fails CInt and gives -1, as do
    ''' "##" (empty text), "#-3#" (negative), a single '#' or no '#'.
    ''' </summary>
    Private Function GetDateiNameIndex(ByVal strDateiName As String) As Integer
        Dim iBackValue As Integer
        Dim iFirstHashIndex As Integer
        Dim iLastHashIndex As Integer
        Dim strIndex As String
        Dim iIndex As Integer

        iBackValue = -1
        If (strDateiName.Trim.Length > 0) Then
            iFirstHashIndex = strDateiName.IndexOf("#")
            iLastHashIndex = strDateiName.LastIndexOf("#")

            If (iFirstHashIndex >= 0 And iLastHashIndex >= 0 AndAlso iFirstHashIndex <> iLastHashIndex) Then
                strIndex = ""
                Try
                    strIndex = strDateiName.Substring(iFirstHashIndex + 1, iLastHashIndex - iFirstHashIndex - 1)
                Catch ex As Exception

                End Try

                iIndex = -1
                Try
                    iIndex = CInt(strIndex)
                Catch ex As Exception

                End Try

                If (iIndex >= 0) Then
                    iBackValue = iIndex
                End If
            End If
        End If
        Return iBackValue
    End Function

    ''' <summary>
    ''' Replaces the whole #digits# token with the next number, padded to the old digit count.
    ''' "Scan_#007#": the token is "#007#", 7+1=8 padded to 3 gives "Scan_#008#". "#99#" becomes
    ''' "#100#", since PadLeft never shortens. Replace changes every copy of the old token. Returns
    ''' "" when the name has no counter.
    ''' </summary>
    Private Function IncrementDateiName(ByVal strDateiname As String) As String
        Dim strBackValue As String
        Dim iFirstHashIndex As Integer
        Dim iLastHashIndex As Integer
        Dim strOldIndex As String
        Dim strNewIndex As String

        strBackValue = ""
        If (GetDateiNameIndex(strDateiname) >= 0) Then
            iFirstHashIndex = strDateiname.IndexOf("#")
            iLastHashIndex = strDateiname.LastIndexOf("#")

            strOldIndex = strDateiname.Substring(iFirstHashIndex, iLastHashIndex - iFirstHashIndex + 1)
            strNewIndex = (GetDateiNameIndex(strDateiname) + 1).ToString().PadLeft(iLastHashIndex - iFirstHashIndex - 1, "0"c)
            strBackValue = strDateiname.Replace(strOldIndex, "#" & strNewIndex & "#")
        End If
        Return strBackValue
    End Function

#End Region

#Region "tmrPageTimeout"
    Private Sub m_tmrPageTimeout_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_tmrPageTimeout.Tick
        If (Not (Me.m_frmProgress Is Nothing)) Then
            ' Each tick raises the dialog's bar by one until it reaches m_iPageTimeoutCount; with
            ' a count of 10, ten ticks fill it and the eleventh ends the timeout. Ticks with no
            ' progress dialog do nothing.
            If (Me.m_frmProgress.ProgressBar1.Value < Me.m_iPageTimeoutCount) Then
                Me.m_frmProgress.ProgressBar1.Value = Me.m_frmProgress.ProgressBar1.Value + 1
            Else
                AbortPageTimeOutTimer()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Auto-feed mode ignores the template: a doc count of 5 gives "Twain 005". With a barcode
    ''' result and a #BCD# template, the first barcode from the JSON fills the slot. Otherwise a
    ''' counter template such as "Scan_#007#" gives "Scan_007" and the template advances. Any other
    ''' template gets "_yyyy-MM-dd_HH-mm-ss" appended, and an empty one gives the timestamp alone.
    ''' </summary>
    Private Function GenerateNewFilename(Optional ByVal strBarcodeResult As String = "") As String
        Dim strBackValue As String

        Dim dateNow As Date
        Dim bTimeInFilename As Boolean
        Dim strNewFilename As String

        strBackValue = ""
        If (Me.m_bAutoFeedGUI = True) Then
            strBackValue = "Twain " & String.Format("{0:000}", Me.m_MultiDok.GetDocCount())
        Else
            If (strBarcodeResult.Length > 0 And (Me.m_strDateiName.Contains("#BCD#"))) Then
                Dim strBarcode As String
                strBarcode = ParseJsonDataAndGetFirstBarcode(strBarcodeResult)

                strBackValue = Me.m_strDateiName.Replace("#BCD#", strBarcode)
            Else
                dateNow = Date.Now
                bTimeInFilename = False
                strNewFilename = Me.m_strDateiName

                ' Hashes are stripped only for a numeric counter; the counter name carries no
                ' timestamp.
                If (Me.CheckDateiNameWithHashes(Me.m_strDateiName) = True) Then
                    strNewFilename = strNewFilename.Replace("#", "")
                    bTimeInFilename = True
                End If

                strBackValue = strNewFilename
                If (bTimeInFilename = False) Then
                    If (strBackValue.Length > 0) Then
                        strBackValue = strBackValue & String.Format("_{0:0000}-{1:00}-{2:00}_{3:00}-{4:00}-{5:00}",
                                                                    dateNow.Year,
                                                                    dateNow.Month,
                                                                    dateNow.Day,
                                                                    dateNow.Hour,
                                                                    dateNow.Minute,
                                                                    dateNow.Second)
                    Else
                        strBackValue = String.Format("{0:0000}-{1:00}-{2:00}_{3:00}-{4:00}-{5:00}",
                                                     dateNow.Year,
                                                     dateNow.Month,
                                                     dateNow.Day,
                                                     dateNow.Hour,
                                                     dateNow.Minute,
                                                     dateNow.Second)
                    End If
                End If
                If (Me.CheckDateiNameWithHashes(Me.m_strDateiName) = True) Then
                    ' The template advances after the current name is built, and the new value
                    ' goes to the ribbon text box and the Autoname setting so the next scan and
                    ' later sessions use it.
                    Me.m_strDateiName = Me.IncrementDateiName(Me.m_strDateiName)
                    Me.MyAutoscanRibbon1.TBox_Sceye_Autoname.Text = Me.m_strDateiName

                    Me.m_toolboxHelper.SetSetting("Autoname", Me.m_strDateiName)
                End If
            End If
        End If

        ' Handles a #BCD# template with no barcode result. "#BCD#" is not a numeric counter, so it
        ' got a timestamp; removing the slot leaves "_20…", and the leading underscore is dropped
        ' so the name starts with the year.
        If (strBackValue.Contains("#BCD#")) Then
            strBackValue = strBackValue.Replace("#BCD#", "")
            If (strBackValue.StartsWith("_20") = True) Then
                strBackValue = strBackValue.Substring(1)
            End If
        End If

        Return strBackValue
    End Function

    Private Sub CheckAutoExport()
        Dim strExportPath As String
        Dim strOCRLanguage As String

        ' Runs only when the ribbon's auto-save button is enabled and toggled on.
        If (Me.MyAutoscanRibbon1.ButtonAutoSaveEnabled = True And Me.MyAutoscanRibbon1.GetToggleState_Button_AutoSave() = True) Then
            CloseProgressTimer()
            strExportPath = ""
            Dim aFdFavManualDestination As FavData
            ' The destination comes from the FavData attached to the auto-save button; with none
            ' attached, or a blank path, nothing is exported.
            aFdFavManualDestination = Me.MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.AdditionalData

            If (aFdFavManualDestination Is Nothing = False) Then
                strExportPath = aFdFavManualDestination.FavPath
            End If

            If (strExportPath.Trim().Length > 0) Then
                strOCRLanguage = GetOCRLanguage()
                ' Reaching here means the path is non-blank, which only happens when the FavData
                ' exists, so FavType is read from a non-null object.
                Me.m_MultiDok.ExportDocumentsAsync(strExportPath, aFdFavManualDestination.FavType, strOCRLanguage, Nothing, True)
            End If

            If (Me.m_bUseConfigFile = True) Then
                ' With a config file, shortcut state 3 returns to 0 here; AbortPageTimeOutTimer
                ' moves state 2 to 3.
                If (Me.m_iMultiscanShortCutState = 3) Then
                    Me.m_iMultiscanShortCutState = 0
                End If
            End If
        End If
    End Sub

    Private Sub AbortPageTimeOutTimer()
        'Close and new
        If (Not (Me.m_tmrPageTimeout Is Nothing)) Then
            Me.m_tmrPageTimeout.Enabled = False
        End If
        ' m_tmrPageTimeout is a WithEvents field, so setting it to Nothing also detaches the Tick
        ' handler; a later timeout needs a new timer.
        Me.m_tmrPageTimeout = Nothing


        If (Not (Me.m_frmProgress Is Nothing)) Then
            Me.m_frmProgress.ProgressBar1.Value = 0
        End If

        ' With auto-save on, the batch is exported and a fresh empty document is created or
        ' highlighted. With only auto-group on, the empty document step runs alone.
        If (Me.MyAutoscanRibbon1.ButtonAutoSaveEnabled = True And Me.MyAutoscanRibbon1.GetToggleState_Button_AutoSave() = True) Then
            CheckAutoExport()
            Me.m_MultiDok.CreateOrHighlightEmptyDocument(True)
        Else
            If (Me.MyAutoscanRibbon1.ButtonAutoGroupEnabled = True And Me.MyAutoscanRibbon1.GetToggleState_Button_Autogroup() = True) Then
                Me.m_MultiDok.CreateOrHighlightEmptyDocument(True)
            End If
        End If

        ' Runs after CheckAutoExport, so a state of 2 ends this call at 3, and the next
        ' CheckAutoExport call resets it to 0.
        If (Me.m_bUseConfigFile = True) Then
            If (Me.m_iMultiscanShortCutState = 2) Then
                Me.m_iMultiscanShortCutState = 3
            End If
        End If

        If (Not (Me.m_frmProgress Is Nothing)) Then
            Me.m_frmProgress.ProgressBar1.Value = 0
        End If
        CloseProgressTimer()
    End Sub

    Private Sub CloseProgressTimer()
        ' Errors from Close and Dispose are swallowed so the reference is always cleared. The
        ' sleeps around DoEvents let pending window messages run before the main form is brought
        ' back to the front.
        If (Not (Me.m_frmProgress Is Nothing)) Then
            Me.m_frmProgress.Hide()
            Try
                Me.m_frmProgress.Close()
            Catch ex As Exception

            End Try
            Try
                Me.m_frmProgress.Dispose()
            Catch ex As Exception

            End Try
            Me.m_frmProgress = Nothing
            Thread.Sleep(50)
            Application.DoEvents()
            Thread.Sleep(50)
            Me.BringToFront()
            Me.Activate()
        End If
    End Sub

    Private Sub OpenProgressTimer()
        ' Closing first ensures only one progress dialog exists at a time.
        CloseProgressTimer()
        Me.m_frmProgress = New frmProgress()

        Me.m_frmProgress.TopMost = True
        Me.m_frmProgress.StartPosition = FormStartPosition.Manual
        Me.m_frmProgress.Text = m_clsLanguage.GetText("SBE_ProgressTitle_Text", "")
        Try
            ' Centres the dialog on this form: Left 100, Width 800 and a 400 px dialog give x =
            ' 100 + 200 = 300. Any failure falls back to (10, 10).
            Me.m_frmProgress.Location = New Point(CInt(Me.Left + (Me.Width - Me.m_frmProgress.Width) / 2), CInt(Me.Top + (Me.Height - Me.m_frmProgress.Height) / 2))
        Catch ex As Exception
            Me.m_frmProgress.Location = New Point(10, 10)
        End Try
        Me.m_frmProgress.ShowInTaskbar = False
        ' Shown modeless with this form as owner, so scanning code keeps running while the bar
        ' advances.
        Me.m_frmProgress.Show(Me)

    End Sub

#End Region

End Class
