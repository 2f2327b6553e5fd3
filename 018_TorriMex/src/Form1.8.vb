' Runs the form's first start-up phase and keeps the session clock and transfer-size bar of the
' auto-feed TWAIN mode up to date. Init_Phase0 first resets state fields and handles a leftover
' running token. It then prepares the temp folder and builds the settings helper, options,
' registry wrapper, language and document panel, in that order. Finally it lays out the TWAIN
' sidebar depending on whether the auto-feed GUI is on and whether an installation marker file
' sits in the application folder. The same three checks gate the session clock, the progress bar
' and the warning dialog: auto-feed mode, the marker file, and an option flag in m_Options. All of
' them therefore rely on Init_Phase0 having created m_Options and m_MultiDok first.
Imports System.IO
Imports TorriMex.Telratro
Imports TorriMex.ACMM.TelratroLibrary

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Later steps read objects built by earlier ones, so the order cannot be changed freely.
    ''' m_toolboxHelper must exist before any GetSetting call. m_clsLanguage must exist before
    ''' MultiDok and the button captions. m_Options must exist before the indicator checks at the
    ''' end.
    ''' </summary>
    Public Sub Init_Phase0()
        gLog.Info("Phase 0 - 1")
        ' These defaults are assigned before ProcessCommandLineArgs runs, so any value that call
        ' assigns replaces them instead of being overwritten here.
        m_bLockKeyEventsDuringDocumentNaming = False
        m_bPageSnapshotMode = False
        m_bAutoFeedGUI = False
        ' The application temp folder sits under the user temp directory and is wiped and
        ' recreated further down in this method.
        m_strApplicationTempFolder = My.Computer.FileSystem.SpecialDirectories.Temp & "\TorriMex"
        m_bAutoFeedLaserSet = False
        m_iAutoFeedColorMode = 3
        m_iAutoFeedColorMode_Original = 3
        m_iAutoFeedDPI = 300
        m_iAutoFeedDPI_Original = 300
        m_bAutoFeedCloseAppWithTransfer = False
        m_bAutoFeedColorModeSet = False
        m_bAutoFeedResolutionSet = False
        m_bUseConfigFile = False
        m_configFile = Nothing
        m_bSpecialVersion_PriviLor_BAG = False
        m_eSaveToFolderFormat = MultiDok.ExportFormat.PDF
        ProcessCommandLineArgs()
        ' SetProgramToken runs below on every start, so a token found here was set by an earlier
        ' start and has not been removed since. If the running build is not newer, the user is
        ' asked whether to repair the workspace. Otherwise only the stored running value is
        ' deleted and start-up continues.
        If IsProgramTokenPresent() Then
            If IsCurrentVersionNewer() = False Then
                Dim bTryToFixIt As Boolean = False
                ' The prompt language follows the installed UI culture. Any culture name starting
                ' with "de" gets the German text and every other culture gets the English one.
                ' Both versions only set bTryToFixIt.
                If My.Computer.Info.InstalledUICulture.Name.StartsWith("de") Then
                    Dim iRes As MsgBoxResult = MsgBox("Es scheint ein Problem mit dem Arbeitsbereich von Docs&Pages zu geben." & vbNewLine & "Soll das Problem behoben werden ?" & vbNewLine & vbNewLine & "Danach sind Ihre zuletzt im Arbeitsbereich befindlichen Dokumente nicht mehr verfügbar.", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Sceye Docs&Pages")
                    If iRes = MsgBoxResult.Yes Then
                        bTryToFixIt = True
                    End If
                Else
                    Dim iRes As MsgBoxResult = MsgBox("A problem occurred while opening the sceye docs&pages workspace." & vbNewLine & "Shall the issue be corrected?" & vbNewLine & vbNewLine & "Attention: This will cause the loss of the documents, opened in workspace during the recent program run.", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Sceye Docs&Pages")
                    If iRes = MsgBoxResult.Yes Then
                        bTryToFixIt = True
                    End If
                End If

                ' Repair runs only on a Yes answer: MoveArchive(False) first, then the token is
                ' removed. On No, both are skipped and start-up goes on.
                If bTryToFixIt Then
                    MoveArchive(False)
                    RemoveProgramToken()
                End If
            Else
                Dim rKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\Sceye-DocsAndPages", True)
                If Not rKey Is Nothing Then
                    ' DeleteValue throws when the value does not exist; the empty Catch absorbs
                    ' that case, and the key is closed either way.
                    Try
                        rKey.DeleteValue("Running")
                    Catch ex As Exception

                    End Try

                    rKey.Close()
                End If
            End If
        End If
        gLog.Info("Phase 0 - 2")
        ' The token is set on every start, whatever the branch above did, so the check at the next
        ' start sees it unless it is removed in between.
        SetProgramToken()
        m_bLicFilesCopiedFromProgramData = CopyAllLicFilesFromProgramData()
        'MOD GUID INIT
        m_TimingManager = New clsTimingRegistryManager
        m_TimingManager.InitRegistry_Autoscan()
        m_tmrHeartBeat = New System.Windows.Forms.Timer
        ' The heartbeat timer is a Windows Forms timer, so its ticks arrive on the UI thread every
        ' 100 ms from this point on.
        m_tmrHeartBeat.Interval = 100
        m_tmrHeartBeat.Enabled = True
        ' Start entry 101 is closed near the end of this method with CreateEndEntry(101,
        ' strStartEntryKey), so it spans almost the whole phase. The returned key is needed to
        ' close it.
        Dim strStartEntryKey As String = m_TimingManager.CreateStartEntry("101")
        'Restliche init-Anweisungen

        m_strFastScan_DocIdentifier = ""
        m_iFastScan_Mode = -1
        m_bFastScan_LockDoubleClick = False

        m_tmrAutoFeedGUITransferButton = Nothing

        m_bCamClosed = False
        m_bCamDisconnected = False

        m_PrescanImage = Nothing
        m_frmOptionsDialog = Nothing
        m_bFirstStart = False
        m_bScanRunning = False

        m_lstFoldersToDeleteOnExit = New List(Of String)

        m_tmrTimeScan = Nothing
        m_iTimeScanCountdown = 10

        m_bA3Cam = False
        m_bCam_S_Type = False

        'Color Definitions for Form Frame and GUI elements
        m_FormFrameColor = Color.FromArgb(145, 184, 202)
        m_FormFrameColorLight = Color.FromArgb(187, 216, 229)
        m_TabActiveForeColor = Color.FromArgb(0, 0, 0)
        m_TabInactiveForeColor = Color.FromArgb(255, 255, 255)
        m_TabDisabledForeColor = Color.FromArgb(100, 100, 100)
        m_LabelLineColor = Color.FromArgb(187, 216, 229)
        m_LabelLineForeColor = Color.FromArgb(255, 255, 255)
        m_iConnectionStatus = 0

        gLog.Info("Phase 0 - 3")

        ' Entry 103 is opened and closed at once, so it marks a near zero-length interval at this
        ' point of start-up.
        Dim strStartEntryKey_Comp3 As String = m_TimingManager.CreateStartEntry("103")
        m_TimingManager.CreateEndEntry(103, strStartEntryKey_Comp3)


        'MOD SceyeApi
        m_bgWorker_StartSceyeMonitor = New System.ComponentModel.BackgroundWorker()
        ' The worker starts before the settings helper, options and language exist, so whatever it
        ' runs cannot count on them being ready.
        m_bgWorker_StartSceyeMonitor.RunWorkerAsync()
        Me.Padding = New System.Windows.Forms.Padding(1, 1, 1, 1)

        Btn_Form_Help.Visible = False
        m_AutoExportProfile = Nothing


        ' Icons are added with string keys, so they can be fetched by name through Images(key) as
        ' well as by index.
        ImgList_Fav.Images.Add("ET2_blue_48.png", My.Resources.ET2_blue_48)
        ImgList_Fav.Images.Add("ET2_green_48.png", My.Resources.ET2_green_48)
        ImgList_Fav.Images.Add("ET2_red_48.png", My.Resources.ET2_red_48)
        ImgList_Fav.Images.Add("ET2_white_48.png", My.Resources.ET2_white_48)
        ImgList_Fav.Images.Add("ET2_yellow_48.png", My.Resources.ET2_yellow_48)
        ImgList_Fav.Images.Add("import_48.png", My.Resources.import_48)
        ImgList_Fav.Images.Add("printer_48.png", My.Resources.printer_48)
        ImgList_Fav.Images.Add("save_48.png", My.Resources.save_48)
        ImgList_Fav.Images.Add("mail_48.png", My.Resources.mail_48)


        'Hier kommt code hin, der früher im OnShown handler stand
        InitForm()

        m_tmrAfterSizeChanged = New System.Windows.Forms.Timer
        ' The timer is created disabled, so it raises no ticks until something enables it.
        m_tmrAfterSizeChanged.Interval = 50
        m_tmrAfterSizeChanged.Enabled = False

        m_bPrintingMode = False

        m_bNoDeletionOnEmailExport = False
        m_bNoProgressEventDuringSyncExport = False


        gLog.Info("Phase 0 - 4")

        ' The temp folder is deleted recursively and then recreated. If deletion fails, for
        ' example because a file is still open, the exception is swallowed. The existing folder is
        ' then kept with its contents, and the Exists check below skips creation.
        If System.IO.Directory.Exists(m_strApplicationTempFolder) Then
            Try
                System.IO.Directory.Delete(m_strApplicationTempFolder, True)
            Catch ex As Exception

            End Try
        End If

        If Not System.IO.Directory.Exists(m_strApplicationTempFolder) Then
            System.IO.Directory.CreateDirectory(m_strApplicationTempFolder)
        End If

        Dim strAlternativeArchiveDefinitionFile As String = ""

        ' The file name has no folder part, so it is resolved against the process's current
        ' working directory, not the application folder. A read error leaves the definition empty,
        ' which leads to the default helper below.
        If System.IO.File.Exists("AlternativeArchivePath.txt") Then
            Try
                strAlternativeArchiveDefinitionFile = System.IO.File.ReadAllText("AlternativeArchivePath.txt").Trim
            Catch ex As Exception

            End Try
        End If

        gLog.Info("init Toolbox 1")
        ' Only one placeholder is expanded per run. [APPDATA] wins, and [LOCALAPPDATA] is replaced
        ' only when [APPDATA] is absent. Example: "[LOCALAPPDATA]\Archive" becomes the
        ' LOCALAPPDATA value followed by "\Archive". A file holding only whitespace trims to
        ' length 0 and uses the empty-path constructor.
        If strAlternativeArchiveDefinitionFile.Length > 0 Then
            If strAlternativeArchiveDefinitionFile.Contains("[APPDATA]") Then
                strAlternativeArchiveDefinitionFile = strAlternativeArchiveDefinitionFile.Replace("[APPDATA]", System.Environment.GetEnvironmentVariable("APPDATA"))
            Else
                If strAlternativeArchiveDefinitionFile.Contains("[LOCALAPPDATA]") Then
                    strAlternativeArchiveDefinitionFile = strAlternativeArchiveDefinitionFile.Replace("[LOCALAPPDATA]", System.Environment.GetEnvironmentVariable("LOCALAPPDATA"))

                End If
            End If

            m_toolboxHelper = New ToolboxHelper("TorriMex", strAlternativeArchiveDefinitionFile, Me)

        Else
            m_toolboxHelper = New ToolboxHelper("TorriMex", "", Me)
        End If
        gLog.Info("init Toolbox 2")

        gLog.Info("Phase 0 - 5")

        ' When the installation marker file is present, the fixed defaults below are written
        ' whenever the first-start setting reads "1". "1" is also the default passed to GetSetting
        ' for it.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\AUTISTA_INSTALLATION") Then
            If m_toolboxHelper.GetSetting("AutistaFirstStart", "1") = "1" Then
                m_toolboxHelper.SetSetting("ApplicationLanguage", "german")
                m_toolboxHelper.SetSetting("OCRLanguage", "de")

                m_toolboxHelper.SetSetting("AlwaysA4", "1")
                m_toolboxHelper.SetSetting("PowerFrequency", "50")
                m_toolboxHelper.SetSetting("ScanSound", "1")
                m_toolboxHelper.SetSetting("AutoSnapshotDelay", "1")
                m_toolboxHelper.SetSetting("TimeScanInterval", "0")
                m_toolboxHelper.SetSetting("MoveToTrashboxOnExport", "1")
                m_toolboxHelper.SetSetting("MoveToTrashboxOnMail", "1")
                m_toolboxHelper.SetSetting("MoveToTrashboxOnTwain", "1")
                m_toolboxHelper.SetSetting("ColorCompression", "JPG7")
                m_toolboxHelper.SetSetting("GreyscaleCompression", "LZW")
                m_toolboxHelper.SetSetting("BlackWhiteCompression", "FAXG4")
                m_toolboxHelper.SetSetting("AutoWhiteBalance", "1")
                m_toolboxHelper.SetSetting("AutoExportDelay", "4")
                m_toolboxHelper.SetSetting("MailAttachmentFileFormat", "0")
                m_toolboxHelper.SetSetting("BrightnessBoost", "0")
                m_toolboxHelper.SetSetting("SinglePageDocuments", "0")
                m_toolboxHelper.SetSetting("MailClient", "Outlook")
                m_toolboxHelper.SetSetting("Colormode", "1")
                m_toolboxHelper.SetSetting("Resolution", "200")
                m_toolboxHelper.SetSetting("Filter", "0")
                m_toolboxHelper.SetSetting("AutoCrop", "1")
                m_toolboxHelper.SetSetting("Contrast", "0")
                m_toolboxHelper.SetSetting("Laser", "1")
                m_toolboxHelper.SetSetting("Light", "1")
                m_toolboxHelper.SetSetting("ExpertMode", "0")
                m_toolboxHelper.SetSetting("Orientation", "Left")
                m_toolboxHelper.SetSetting("TwainMultiDocumentSupport", "1")
            End If
        End If

        gLog.Info("Phase 0 - 6")
        ' m_Options must exist before ReadOptionsFromArchiveSettingsFile fills it; the indicator
        ' code at the end of this method and both update routines read its flags.
        m_Options = New clsOptions
        ReadOptionsFromArchiveSettingsFile()


        CheckFirstStart()

        m_iMultiscanShortCutState = 0
        m_tmrMultiScanShortcut = New Timer
        m_tmrMultiScanShortcut.Interval = 1000
        m_tmrMultiScanShortcut.Enabled = False

        m_bFormClosing = False


        ' lx and ly choose the form font, and both must exceed a threshold. Above 144 gives 5 pt,
        ' above 120 gives 6, above 96 gives 7, above 75 gives 8, and anything else 9. Example: 144
        ' and 96 fail the 144, 120 and 96 tests because of ly, so the result is 8 pt. If
        ' GetScreenResolution returns False, the font is left unchanged.
        Dim lx As Integer = 0
        Dim ly As Integer = 0

        If Win32Api.GetScreenResolution(lx, ly) = True Then
            If lx > 144 And ly > 144 Then
                Me.Font = New Font("Microsoft Sans Serif", 5)
            Else
                If lx > 120 And ly > 120 Then
                    Me.Font = New Font("Microsoft Sans Serif", 6)
                Else
                    If lx > 96 And ly > 96 Then
                        Me.Font = New Font("Microsoft Sans Serif", 7)
                    Else
                        If lx > 75 And ly > 75 Then
                            Me.Font = New Font("Microsoft Sans Serif", 8)
                        Else
                            Me.Font = New Font("Microsoft Sans Serif", 9)
                        End If
                    End If
                End If
            End If
        End If

        gLog.Info("Phase 0 - 7")
        ' On first start the key is opened for writing, or created when absent. A failed creation
        ' is swallowed and leaves rKey Nothing, so nothing is written. The value is stored as the
        ' string form of 2 ^ 18, "262144".
        If CheckFirstStart() Then
            Dim rKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Telratro\Sceye6\sceye_menu\Sceye-Autoscan", True)
            If rKey Is Nothing Then
                Try
                    rKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Telratro\Sceye6\sceye_menu\sceye-Autoscan")
                Catch ex As Exception

                End Try
            End If
            If Not rKey Is Nothing Then
                rKey.SetValue("SettingsBitArray", CStr(2 ^ 18))
                rKey.Close()
            End If
        End If
        If Not m_clsRegistry Is Nothing Then
            m_clsRegistry = Nothing
        End If
        ' The registry wrapper is rebuilt on every call, replacing any instance left from an
        ' earlier run of this method.
        m_clsRegistry = New ClsRegistry("Software\Telratro\sceye6\sceye-autoscan")
        m_iDefaultCompression = 10

        gLog.Info("Phase 0 - 8")
        ' The Filter setting adds an offset to the base compression of 10: 0 adds nothing, 1 adds
        ' 32, 2 adds 64, 3 adds 96. Any other number, an unparsable value or a non-numeric string
        ' falls back to +32. Example: "2" gives 74. "1.5" passes IsNumeric but fails
        ' Int32.TryParse, so it gives 42.
        Dim strDefaultFilterSettings As String = m_toolboxHelper.GetSetting("Filter", "0")

        If IsNumeric(strDefaultFilterSettings) Then
            Dim iDefaultFilter As Integer = -1
            If Int32.TryParse(strDefaultFilterSettings, iDefaultFilter) Then
                Select Case iDefaultFilter
                    Case 0
                        m_iSaveAddParam = m_iDefaultCompression
                    Case 1
                        m_iSaveAddParam = m_iDefaultCompression + 32
                    Case 2
                        m_iSaveAddParam = m_iDefaultCompression + 64
                    Case 3
                        m_iSaveAddParam = m_iDefaultCompression + 96
                    Case Else
                        m_iSaveAddParam = m_iDefaultCompression + 32
                End Select
            Else
                m_iSaveAddParam = m_iDefaultCompression + 32
            End If
        Else
            m_iSaveAddParam = m_iDefaultCompression + 32
        End If

        ' InitLanguage has to run before the MultiDok construction and the TWAIN button captions,
        ' which both use m_clsLanguage.
        InitLanguage()

        Dim strTimingKey105 As String = m_TimingManager.CreateStartEntry("105")

        gLog.Info("init MultiDok 1")
        ' Entry 105 brackets only this construction. The panel receives the auto-feed flag and the
        ' TWAIN multi-document setting, whose default here is "0" while the first-start block
        ' above writes "1".
        m_MultiDok = New MultiDok(Me, Panel_Multidok, m_toolboxHelper, m_clsLanguage, MultiDokType.Archive, m_bAutoFeedGUI, m_toolboxHelper.GetSetting("TwainMultiDocumentSupport", "0"), m_EasyGUI)
        gLog.Info("init MultiDok 2")

        m_TimingManager.CreateEndEntry(105, strTimingKey105)
        m_MultiDok.UpdateTranslation(m_clsLanguage)

        gLog.Info("Phase 0 - 9")

        ' Auto-feed mode widens the sidebar column to 130 and styles the three TWAIN buttons.
        ' Otherwise the column shrinks to 3 and all three buttons are hidden.
        If m_bAutoFeedGUI Then
            TLP_Main.ColumnStyles(0).Width = 130
            TableLayoutPanel2.BackColor = Color.FromArgb(187, 216, 229)
            'Toggles
            Button_Twain_Barcode.BackColor = Color.FromArgb(187, 216, 229)
            Button_Twain_Transfer.BackColor = Color.FromArgb(187, 216, 229)
            Button_Twain_Print.BackColor = Color.FromArgb(187, 216, 229)
            'Buttons
            Button_Twain_Barcode.HoverColor = m_FormFrameColor
            Button_Twain_Print.HoverColor = m_FormFrameColor
            Button_Twain_Barcode.DefaultColor = Color.FromArgb(187, 216, 229)
            Button_Twain_Transfer.DefaultColor = Color.FromArgb(187, 216, 229)
            Button_Twain_Print.DefaultColor = Color.FromArgb(187, 216, 229)

            Button_Twain_Barcode.ToggleButton = True
            Button_Twain_Barcode.ButtonToggleColor = m_FormFrameColor


            TableLayoutPanel2.Margin = New Padding(0)

            Button_Twain_Barcode.ButtonText = m_clsLanguage.GetText("docs_twain_barcode_page_button", "insert barcode page")
            Button_Twain_Transfer.ButtonText = m_clsLanguage.GetText("docs_twain_transfer_button", "Twain transfer")
            Button_Twain_Print.ButtonText = m_clsLanguage.GetText("docs_twain_print_button", "Kopie ausdrucken")

            ' The print button is shown and enabled only when the setting equals "1", which is
            ' also the default passed to GetSetting.
            If m_toolboxHelper.GetSetting("EnableTwainPrintButton", "1") = "1" Then
                Button_Twain_Print.Enabled = True
                Button_Twain_Print.Visible = True
            Else
                Button_Twain_Print.Enabled = False
                Button_Twain_Print.Visible = False
            End If

            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\AUTISTA_INSTALLATION") Then
                ' In a Autista installation the barcode row is collapsed and its button hidden,
                ' but the button is still enabled and toggled.
                TableLayoutPanel2.RowStyles(2).Height = 0
                Button_Twain_Barcode.Visible = False
                TableLayoutPanel2.RowStyles(3).Height = 50
                Button_Twain_Barcode.ButtonDisabled = False
                Button_Twain_Barcode.SetToggleButton(1, True)
            Else
                ' Without the marker file, row 1 is collapsed, the barcode row gets 124 and row 3
                ' gets 20, so the barcode button stays visible.
                TableLayoutPanel2.RowStyles(1).Height = 0
                TableLayoutPanel2.RowStyles(2).Height = 124
                TableLayoutPanel2.RowStyles(3).Height = 20
            End If

            ToggleTwainButtons(False, False)

        Else
            TLP_Main.ColumnStyles(0).Width = 3
            Button_Twain_Barcode.Visible = False
            Button_Twain_Transfer.Visible = False
            Button_Twain_Print.Visible = False
        End If

        gLog.Info("Phase 0 - 10")


        ' When a config file is in use it replaces the registry read: file name, target path, DPI
        ' and colour mode all come from m_configFile.
        If Not m_bUseConfigFile Then
            ReadRegistryAndInitValues()
        Else
            m_strDateiName = m_configFile.Filename
            MyAutoscanRibbon1.TBox_Sceye_Autoname.Text = m_strDateiName
            m_strLastTargetFolder = m_configFile.Path
            ' The configured DPI is mapped onto the supported set 100, 150, 200, 300 and 400. Any
            ' other value, for example 250, falls through to 300.
            Dim iInternalConfigDPI As Integer = CInt((m_configFile.DPI / 100) * 100)
            If iInternalConfigDPI = 100 Then
                m_iSaveDPI = 100
            ElseIf iInternalConfigDPI = 150 Then
                m_iSaveDPI = 150
            ElseIf iInternalConfigDPI = 200 Then
                m_iSaveDPI = 200
            ElseIf iInternalConfigDPI = 300 Then
                m_iSaveDPI = 300
            ElseIf iInternalConfigDPI = 400 Then
                m_iSaveDPI = 400
            Else
                m_iSaveDPI = 300
            End If
            m_iColormode = m_configFile.Color
        End If

        If m_bAutoFeedGUI Then
            ' The keep-alive timer is created only in auto-feed mode; in the other mode this
            ' method does not create it.
            m_tmrTWAINKeepAlive = New System.Windows.Forms.Timer
            m_tmrTWAINKeepAlive.Interval = 500
            m_tmrTWAINKeepAlive.Enabled = True
        End If

        SwitchGUI()


        SetProgData_DBService()


        gLog.Info("Phase 0 - 11")
        MyAutoscanRibbon1.SetColors(m_FormFrameColor, Color.FromArgb(187, 216, 229), m_FormFrameColor, m_LabelLineColor, Color.FromArgb(200, 200, 200), m_TabActiveForeColor, m_TabInactiveForeColor, m_TabDisabledForeColor, m_LabelLineForeColor)
        Panel1.BackColor = Color.FromArgb(145, 184, 202)

        TLP_Sidebar.BackColor = MyAutoscanRibbon1.MainTLP.BackColor
        m_tmrExportProgress = New Timer
        m_tmrExportProgress.Interval = 500
        m_tmrExportProgress.Enabled = True
        m_TimingManager.CreateEndEntry(101, strStartEntryKey)

        ' Progress bar and session labels are shown only for an auto-feed Autista installation
        ' with the matching option set to a value other than 0. In every other case they are
        ' hidden.
        If m_bAutoFeedGUI Then
            ' Here the flags are tested against 0, so any non-zero value shows the indicators and
            ' the update routines fill them. The session labels are made visible before
            ' UpdateAutistaSessionTime runs, so its first-show re-docking block is skipped on this
            ' path.
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\AUTISTA_INSTALLATION") Then
                If m_Options.AutistaTwainTransferLimitEnabled = 0 Then
                    ScColoredProgressBar1.Visible = False
                    lblAutistaTwainTransferCapacity.Visible = False
                Else
                    ScColoredProgressBar1.Visible = True
                    lblAutistaTwainTransferCapacity.Visible = True
                    UpdateSCColoredProgressbarValue()
                End If
                If m_Options.AutistaTwainSessionTimeEnabled = 0 Then
                    lblAutistaSessionTime.Visible = False
                    lblAutistaSessionTimeRemainingSeconds.Visible = False
                Else
                    lblAutistaSessionTime.Visible = True
                    lblAutistaSessionTimeRemainingSeconds.Visible = True
                    UpdateAutistaSessionTime()
                End If
            Else
                ScColoredProgressBar1.Visible = False
                lblAutistaTwainTransferCapacity.Visible = False
                lblAutistaSessionTime.Visible = False
                lblAutistaSessionTimeRemainingSeconds.Visible = False
            End If
        Else
            ScColoredProgressBar1.Visible = False
            lblAutistaTwainTransferCapacity.Visible = False
            lblAutistaSessionTime.Visible = False
            lblAutistaSessionTimeRemainingSeconds.Visible = False
        End If

        gLog.Info("Phase 0 - 12")
    End Sub

    ''' <summary>
    ''' Returns the session limit minus the whole seconds elapsed since m_dtStartTimestamp, where
    ''' CInt rounds the elapsed time. The result goes negative once the limit is passed. Example:
    ''' limit 600 and 125.6 s elapsed gives 126, so 474 is returned.
    ''' </summary>
    Private Function GetAutistaSessionTimeRemainingSeconds() As Integer
        Dim du As TimeSpan = Date.Now - m_dtStartTimestamp
        Dim iPassedSeconds As Integer = CInt(du.TotalSeconds)
        Return (m_Options.AutistaTwainSessionTimeLimitSeconds - iPassedSeconds)
    End Function

    ''' <summary>
    ''' Returns the elapsed share of the limit, rounded and clamped to 0..100 so it can index
    ''' m_clsWarnColor directly. Example: 90 s of a 600 s limit gives 90 / 600 * 100 = 15. 700 s
    ''' gives 117, which is clamped to 100.
    ''' </summary>
    Private Function GetAutistaSessionTimeUsedPercent() As Integer
        'Returns values from 0 to 100
        'Important: Negative Values have to be eliminated
        Dim du As TimeSpan = Date.Now - m_dtStartTimestamp
        Dim iDiffPercent As Integer = CInt(CInt(du.TotalSeconds) / CDbl(m_Options.AutistaTwainSessionTimeLimitSeconds) * 100)
        If iDiffPercent > 100 Then
            iDiffPercent = 100
        ElseIf iDiffPercent < 0 Then
            iDiffPercent = 0
        End If
        Return iDiffPercent
    End Function

    ''' <summary>
    ''' Shows the remaining session time as mm:ss, with a background colour picked by used percent.
    ''' The labels are hidden when any check fails: auto-feed off, no marker file, no m_Options, or
    ''' the session flag not equal to 1. Visibility is only changed when it differs from the current
    ''' state.
    ''' </summary>
    Private Sub UpdateAutistaSessionTime()
        If m_bAutoFeedGUI Then
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\AUTISTA_INSTALLATION") Then
                If Not m_Options Is Nothing Then
                    If m_Options.AutistaTwainSessionTimeEnabled = 1 Then
                        ' The first time this routine makes the labels visible, it undocks the
                        ' remaining-seconds label, anchors it top and bottom and sizes it to the
                        ' progress bar width minus 12.
                        If lblAutistaSessionTime.Visible = False Then
                            lblAutistaSessionTime.Visible = True
                            lblAutistaSessionTimeRemainingSeconds.Visible = True

                            lblAutistaSessionTimeRemainingSeconds.Dock = DockStyle.None
                            lblAutistaSessionTimeRemainingSeconds.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom
                            lblAutistaSessionTimeRemainingSeconds.Width = ScColoredProgressBar1.Width - 12

                        End If
                        ' Once the limit is passed the value is negative, so this block is skipped
                        ' and the label keeps its last text and colour.
                        Dim iRemainingSeconds As Integer = GetAutistaSessionTimeRemainingSeconds()
                        If iRemainingSeconds >= 0 Then
                            ' Integer division splits the seconds: 125 gives 2 minutes and 5
                            ' seconds, shown as "02:05". Minutes above 99 simply widen the text,
                            ' because PadLeft never truncates.
                            Dim iMinutes As Integer = iRemainingSeconds \ 60
                            Dim iSeconds As Integer = iRemainingSeconds - (iMinutes * 60)
                            Dim strNewTimeInfo As String = iMinutes.ToString.PadLeft(2, "0"c) & ":" & iSeconds.ToString.PadLeft(2, "0"c)
                            lblAutistaSessionTimeRemainingSeconds.Text = strNewTimeInfo
                            lblAutistaSessionTimeRemainingSeconds.BackColor = m_clsWarnColor(GetAutistaSessionTimeUsedPercent)
                            lblAutistaSessionTimeRemainingSeconds.ForeColor = Color.Black
                            Exit Sub
                        End If
                    Else
                        If lblAutistaSessionTime.Visible = True Then
                            lblAutistaSessionTime.Visible = False
                            lblAutistaSessionTimeRemainingSeconds.Visible = False

                        End If
                    End If
                Else
                    If lblAutistaSessionTime.Visible = True Then
                        lblAutistaSessionTime.Visible = False
                        lblAutistaSessionTimeRemainingSeconds.Visible = False

                    End If
                End If
            Else
                If lblAutistaSessionTime.Visible = True Then
                    lblAutistaSessionTime.Visible = False
                    lblAutistaSessionTimeRemainingSeconds.Visible = False

                End If
            End If
        Else
            If lblAutistaSessionTime.Visible = True Then
                lblAutistaSessionTime.Visible = False
                lblAutistaSessionTimeRemainingSeconds.Visible = False

            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets two bar values from the document panel's transfer size. Value1 is for the selected
    ''' documents and Value2 for all documents, each a percentage of CurrentTransferSizeLimit
    ''' clamped to 0..100. When the limit flag is not 1, the bar and its label are hidden.
    ''' </summary>
    Private Sub UpdateSCColoredProgressbarValue()
        If m_bAutoFeedGUI Then
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\AUTISTA_INSTALLATION") Then
                ' Unlike the session time, a missing m_Options or a non-Autista install leaves
                ' the bar's visibility unchanged here.
                If Not m_Options Is Nothing Then
                    If m_Options.AutistaTwainTransferLimitEnabled = 1 Then
                        If Me.ScColoredProgressBar1.Visible = False Then
                            Me.ScColoredProgressBar1.Visible = True
                            lblAutistaTwainTransferCapacity.Visible = True
                        End If
                        ' Both sizes are divided by 1024 before conversion, so the limit is
                        ' compared in that scaled unit. CUInt rounds the result and throws
                        ' OverflowException for a negative or too large value.
                        Dim uTotalRAM As UInteger =
                          CUInt(Me.m_MultiDok.CalculateCurrentMultiDokTransferSize(False) / 1024)
                        Dim uSelectedRAM As UInteger =
                          CUInt(Me.m_MultiDok.CalculateCurrentMultiDokTransferSize(True) / 1024)

                        gLog.Info("TotalRAM: " + uTotalRAM.ToString)
                        gLog.Info("SelectedRAM: " + uSelectedRAM.ToString)

                        Dim uSizeLimit As ULong = CurrentTransferSizeLimit()

                        ' A UInteger divided by a ULong with / gives a Double, so fractions
                        ' survive until CInt rounds. Example: 51200 against a limit of 102400
                        ' gives 50. 150000 gives 146, which is later clamped to 100.
                        Dim iRamUsagePercentTotal As Integer = CInt((uTotalRAM / uSizeLimit) * 100)
                        Dim iRamUsagePercentSelected As Integer = CInt((uSelectedRAM / uSizeLimit) * 100)

                        ScColoredProgressBar1.Value1 = Math.Max(0, Math.Min(100,
                                                                         iRamUsagePercentSelected))
                        ScColoredProgressBar1.Value2 = Math.Max(0, Math.Min(100,
                                                                         iRamUsagePercentTotal))
                        ' The capacity label takes the transfer button's current text colour.
                        lblAutistaTwainTransferCapacity.ForeColor =
                          Me.Button_Twain_Transfer.GetTextColor

                    Else
                        If Me.ScColoredProgressBar1.Visible = True Then
                            Me.ScColoredProgressBar1.Visible = False
                            lblAutistaTwainTransferCapacity.Visible = False
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when auto-feed mode is on, the marker file exists, and both the
    ''' transfer-limit flag and the warning-message flag equal 1.
    ''' </summary>
    Private Function CheckShowTransferWarnMessage() As Boolean
        'This was meant to be a function to check, if the progressbar values are over a certain level
        'But we didn't know the correct procedure, what values to use for COMPLETE, WARNING and ERROR
        'So we always show the "Warning" Message when switching to multidok.
        'If we know what to do, we can also use this old method to check for the WARNING, ERROR and COMPLETE defaults of the Progressbar-Values
        'But at the moment we need something which is easy to change if we make any decisions in the future..
        Dim bShow As Boolean = False

        If m_bAutoFeedGUI Then
            'We need to show this about the limitation only with briberen
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\AUTISTA_INSTALLATION") Then
                If m_Options.AutistaTwainTransferLimitEnabled = 1 Then
                    If m_Options.AutistaTwainTransferLimitWarnMessageEnabled = 1 Then
                        bShow = True
                    End If
                End If
            End If
        End If
        Return bShow
    End Function

    ''' <summary>
    ''' Shows the modal buffer warning once the progress bar's Value reaches 100, unless the user
    ''' ticked the checkbox earlier in this run. That choice is held in a form field and is not
    ''' saved by this code.
    ''' </summary>
    Private Sub ShowAutistaTransferWarnMessage()

        If CheckShowTransferWarnMessage() Then
            If ScColoredProgressBar1.Value >= 100 Then
                ' Note:
                ' at the moment we show ALWAYS the warning "You reached the WARNING Threshold for the limitation buffer"
                ' We should show "You reached the CRITICAL/ERROR Threshold for the limitation buffer" if ScColoredProgressBar.Value1 >=100
                If Not m_bDontShowAutistaTransferSizeWarnMessageAgain Then
                    Dim frmTransferWarn As New frmSimpleMessage2
                    frmTransferWarn.Label1.Text = "ACHTUNG:" & vbCrLf & vbCrLf & "Sie haben die Warnschwelle für die Puffer-Auslastung" & vbCrLf &
                      "Ihres Systems erreicht." & vbCrLf & vbCrLf &
                       "Bitte übertragen Sie die bisher gescannten Seiten." & vbCrLf &
                      "Falls Sie weitere Seiten scannen möchten, starten Sie" & vbCrLf &
                     "dazu eine neue TWAIN-Sitzung in BribeRen."
                    frmTransferWarn.Button1.Text = "OK"
                    ' The dialog is cut down to one button. The second button is hidden, its
                    ' column set to zero width and the button panel halved, for example from 300
                    ' to 150 pixels.
                    frmTransferWarn.Button2.Visible = False
                    frmTransferWarn.TableLayoutPanel2.ColumnStyles(1).Width = 0
                    frmTransferWarn.TableLayoutPanel2.Width = CInt(frmTransferWarn.TableLayoutPanel2.Width / 2)
                    frmTransferWarn.PictureBox1.Image = My.Resources.Buffer_icon_icons_com_66753
                    frmTransferWarn.CheckBox1.Visible = True
                    frmTransferWarn.ShowDialog(Me)
                    ' The checkbox is read after ShowDialog returns, that is after the user has
                    ' closed the dialog. The form is then hidden, closed and disposed, because
                    ' ShowDialog does not dispose it.
                    If frmTransferWarn.CheckBox1.Checked = True Then
                        m_bDontShowAutistaTransferSizeWarnMessageAgain = True
                    End If
                    frmTransferWarn.Hide()
                    frmTransferWarn.Close()
                    frmTransferWarn.Dispose()
                End If
            End If
        End If
    End Sub

End Class
