' Sets up the options dialog. InitDialog first clears and fills the combo boxes, then puts
' localized text on every tab, then copies the values from a clsOptions instance and from
' ToolboxHelper settings into the controls, limiting numbers to each control's range. It sets
' m_bInitCompleted last. The change handlers write into m_NewOptions only after that flag is set,
' so the control assignments made during InitDialog are not recorded as user edits. OK and Cancel
' store the outcome in m_bOK and raise FormCloseRequest.
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form


    Sub InitDialog(ByRef aOptions As clsOptions, ByRef aLanguage As Telratro.ClsLanguage, ByRef aToolboxHelper As ToolboxHelper, ByVal bAutistaSceyeTwainMode As Boolean)

        '' init Language

        m_Language = aLanguage
        ' Kept in fields because the event handlers and the later setting reads use these two
        ' objects after InitDialog returns.
        m_toolboxhelper = aToolboxHelper

        'init comboboxes
        CBox_GeneralSettings_ApplicationLanguage.Items.Clear()
        CBox_GeneralSettings_OCRLanguage.Items.Clear()
        CBox_GeneralSettings_PowerFrequency.Items.Clear()

        ' The tab page is removed only if it is still in the collection. Nothing here adds it
        ' back, so a later call with True does not restore it.
        If (bAutistaSceyeTwainMode = False) Then
            If (TabControl1.TabPages.Contains(TP_AutiStaSettings)) Then
                TabControl1.TabPages.Remove(TP_AutiStaSettings)
            End If
        End If


        'application language => find all files named *.lng in current directory
        Dim strF() As String
        ' The search runs in the application's own folder, not the process working directory. The
        ' items are added in the order GetFiles returns them.
        strF = System.IO.Directory.GetFiles(My.Application.Info.DirectoryPath, "*.lng")

        Dim strTmp As String
        Dim strTmp2 As String
        For Each strTmp In strF
            ' Keeps only the file name (after the last path separator).
            strTmp2 = System.IO.Path.GetFileName(strTmp)
            'this file now has the format xx.lng
            'now remove .lng
            strTmp2 = strTmp2.Replace(".lng", "")
            CBox_GeneralSettings_ApplicationLanguage.Items.Add(strTmp2)

        Next strTmp

        '' tab titles
        TP_General.Text = aLanguage.GetText("options_tab_general_title", "General settings")
        ' Each GetText call passes a key and the English text to use when that key is missing.
        TP_Scan.Text = aLanguage.GetText("options_tab_scan_title", "Scan settings")
        TP_DocsPages.Text = aLanguage.GetText("options_tab_docspages_title", "Docs and pages")
        TP_Barcodes.Text = aLanguage.GetText("options_tab_barcodes_title", "Barcode settings")

        'ocr language
        CBox_GeneralSettings_OCRLanguage.Items.Add("EN - " & aLanguage.GetText("options_generalsettings_ocr_english", "english"))
        CBox_GeneralSettings_OCRLanguage.Items.Add("DE - " & aLanguage.GetText("options_generalsettings_ocr_german", "german"))
        CBox_GeneralSettings_OCRLanguage.Items.Add("FR - " & aLanguage.GetText("options_generalsettings_ocr_french", "french"))
        CBox_GeneralSettings_OCRLanguage.Items.Add("ES - " & aLanguage.GetText("options_generalsettings_ocr_spanish", "spanish"))
        CBox_GeneralSettings_OCRLanguage.Items.Add("IT - " & aLanguage.GetText("options_generalsettings_ocr_italian", "italian"))
        CBox_GeneralSettings_OCRLanguage.Items.Add("TR - " & aLanguage.GetText("options_generalsettings_ocr_turkish", "turkish"))
        CBox_GeneralSettings_OCRLanguage.Items.Add("RU - " & aLanguage.GetText("options_generalsettings_ocr_russian", "russian"))
        CBox_GeneralSettings_OCRLanguage.Items.Add("NL - " & aLanguage.GetText("options_generalsettings_ocr_dutch", "dutch"))
        CBox_GeneralSettings_OCRLanguage.Items.Add("PL - " & aLanguage.GetText("options_generalsettings_ocr_polish", "polish"))

        'powerfrequency
        CBox_GeneralSettings_PowerFrequency.Items.Add(aLanguage.GetText("options_generalsettings_powerfrequency_50", "50Hz (Europe/Asia/Africa/Australia)"))
        CBox_GeneralSettings_PowerFrequency.Items.Add(aLanguage.GetText("options_generalsettings_powerfrequency_60", "60Hz (North America)"))

        '' strings of tab general
        GroupBox_GeneralSettings_Language.Text = aLanguage.GetText("options_groupbox_generalsettings_language_title", "Language / Country")
        GroupBox_GeneralSettings_MailClient.Text = aLanguage.GetText("options_groupbox_generalsettings_mailclient_title", "Mail client")
        RButton_GeneralSettings_MailClient_MAPI.Text = aLanguage.GetText("options_generalsettings_mailclient_mapi_text", "use MAPI (works with most 32bit clients)")
        RButton_GeneralSettings_MailClient_Outlook.Text = aLanguage.GetText("options_generalsettings_mailclient_outlook_text", "use Outlook (works with 32bit and 64bit version)")

        '' strings of tab scansettings
        ScanSettings_TimescanInterval_Title_Label.Text = aLanguage.GetText("options_scansettings_timescaninterval_title_label", "Timescan interval (in seconds)")
        ScanSettings_TimescanInterval_Low_Label.Text = aLanguage.GetText("options_scansettings_timescaninterval_low_label", "low")
        ScanSettings_TimescanInterval_High_Label.Text = aLanguage.GetText("options_scansettings_timescaninterval_high_label", "high")
        ' The text holds a "%0" placeholder. The current-value code below replaces it with seconds
        ' once the trackbar value is known.
        ScanSettings_TimescanInterval_CurrentValue_Label.Text = aLanguage.GetText("options_scansettings_timescaninterval_currentvalue_label", "Current value: %0 seconds")
        ScanSettings_AutoSnapshotDelay_Title.Text = aLanguage.GetText("options_scansettings_autosnapshotdelay_title_label", "Automatic snapshot delay")
        ScanSettings_AutoSnapshotDelay_low_Label.Text = aLanguage.GetText("options_scansettings_autosnapshotdelay_low_label", "low")
        ScanSettings_AutoSnapshotDelay_high_Label.Text = aLanguage.GetText("options_scansettings_autosnapshotdelay_high_label", "high")
        ' This caption is set again with a "%0" fallback after the trackbar values are loaded, so
        ' what is assigned here is only temporary.
        ScanSettings_AutoSnapshotDelay_CurrentValue_Label.Text = aLanguage.GetText("options_scansettings_autosnapshotdelay_currentvalue_label", "Current value:")
        ScanSettings_AutoExportDelay_Title.Text = aLanguage.GetText("options_scansettings_autoexportdelay_title_label", "Automatic export delay")
        ScanSettings_AutoExportDelay_low_Label.Text = aLanguage.GetText("options_scansettings_autoexportdelay_low_label", "low")
        ScanSettings_AutoExportDelay_high_Label.Text = aLanguage.GetText("options_scansettings_autoexportdelay_high_label", "high")
        ScanSettings_AutoExportDelay_CurrentValue_Label.Text = aLanguage.GetText("options_scansettings_autoexportdelay_currentvalue_label", "Current value:")
        ScanSettings_BrightnessBoost_Title.Text = aLanguage.GetText("options_scansettings_brightnessboost_title_label", "brightness boost")
        ScanSettings_BrightnessBoost_low_label.Text = aLanguage.GetText("options_scansettings_brightnessboost_low_label", "low")
        ScanSettings_BrightnessBoost_high_label.Text = aLanguage.GetText("options_scansettings_brightnessboost_high_label", "high")
        ScanSettings_BrightnessBoost_CurrentValue_Label.Text = aLanguage.GetText("options_scansettings_brightnessboost_currentvalue_label", "Current value:")

        ScanSettings_CheckBox_AlwaysA4.Text = aLanguage.GetText("options_scansettings_alwaysA4_label", "Always A4 format")
        ScanSettings_CheckBox_ScanSound.Text = aLanguage.GetText("options_scansettings_ScanSound_label", "Scan sound")
        ScanSettings_CheckBox_AutoWhiteBalance.Text = aLanguage.GetText("options_scansettings_AutoWhiteBalance_label", "Auto-WhiteBalance")
        ScanSettings_CheckBox_SinglePageDocuments.Text = aLanguage.GetText("options_scansettings_SinglePageDocuments_label", "single page documents")
        ScanSettings_Checkbox_ExportMode.Text = aLanguage.GetText("options_scansettings_ExpertMode_label", "Expert mode")
        ScanSettings_Checkbox_OptimizedWhite.Text = aLanguage.GetText("options_scansettings_OptimizedWhite_label", "optimized white")

        '' strings of tab barcodes
        CBox_Enable_Barcodes.Text = aLanguage.GetText("options_barcodes_enabled_text", "enable barcode recognition")
        Button_Configure_Barcode.Text = aLanguage.GetText("options_barcodes_configure_text", "configure barcode recognition")

        '' strings of tab docspages

        'first param: Überschrift / label over group of radio buttons
        'second param: text of radio button 1
        'third param: text of radio button 2
        'fourth param: text of radio button 3
        'you can also use empty strings ("") to delete elements (e.g. setting texts to empty string of 
        'third and fourth param will leave just one option)

        Dim strTitle As String = ""
        ' These four strings are reused for each selection control in turn. Every group overwrites
        ' all four before it calls SetText.
        Dim strOption1 As String = ""
        Dim strOption2 As String = ""
        Dim strOption3 As String = ""

        strTitle = m_Language.GetText("options_docsandpages_aftersaving_title", "After saving/exporting")
        strOption1 = m_Language.GetText("options_docsandpages_aftersaving_trash_text", "move document(s) to trash")
        strOption2 = m_Language.GetText("options_docsandpages_aftersaving_delete_text", "delete document(s) permanently")
        strOption3 = m_Language.GetText("options_docsandpages_aftersaving_nothing_text", "do nothing")

        ' Argument order is title, then options one to three. Each option's position matches the
        ' selection index used by SetSelection further down.
        CtrlMultiSelection1.SetText(strTitle, strOption1, strOption2, strOption3)


        strTitle = m_Language.GetText("options_docsandpages_aftermail_title", "After sending mail")
        strOption1 = m_Language.GetText("options_docsandpages_aftermail_trash_text", "move document(s) to trash")
        strOption2 = m_Language.GetText("options_docsandpages_aftermail_delete_text", "delete document(s) permanently")
        strOption3 = m_Language.GetText("options_docsandpages_aftermail_nothing_text", "do nothing")

        CtrlMultiSelection2.SetText(strTitle, strOption1, strOption2, strOption3)

        strTitle = m_Language.GetText("options_docsandpages_aftertwain_title", "After twain transfer")
        strOption1 = m_Language.GetText("options_docsandpages_aftertwain_trash_text", "move document(s) to trash")
        strOption2 = m_Language.GetText("options_docsandpages_aftertwain_delete_text", "delete document(s) permanently")
        strOption3 = m_Language.GetText("options_docsandpages_aftertwain_nothing_text", "do nothing")

        CtrlMultiSelection3.SetText(strTitle, strOption1, strOption2, strOption3)


        strTitle = m_Language.GetText("options_docsandpages_colorcompression_title", "color compression option")
        strOption1 = m_Language.GetText("options_docsandpages_colorcompression_jpg_text", "JPG compression quality")
        strOption2 = m_Language.GetText("options_docsandpages_colorcompression_lzw_text", "LZW compression (lossless)")
        ' The empty third option leaves this control with only two choices.
        strOption3 = ""

        CtrlCompressionSetting1.SetText(strTitle, strOption1, strOption2, strOption3)

        strTitle = m_Language.GetText("options_docsandpages_greyscalecompression_title", "greyscale compression option")
        strOption1 = m_Language.GetText("options_docsandpages_greyscalecompression_jpg_text", "JPG compression quality")
        strOption2 = m_Language.GetText("options_docsandpages_greyscalecompression_lzw_text", "LZW compression (lossless)")
        strOption3 = ""

        CtrlCompressionSetting2.SetText(strTitle, strOption1, strOption2, strOption3)


        strTitle = m_Language.GetText("options_docsandpages_bwcompression_title", "black&white compression option")
        ' The first option is empty here, so black-and-white offers only the second and third
        ' choices.
        strOption1 = ""
        strOption2 = m_Language.GetText("options_docsandpages_bwcompression_lzw_text", "LZW compression (lossless)")
        strOption3 = m_Language.GetText("options_docsandpages_bwcompression_faxg4_text", "FAX G4 compression (lossless, very small files)")


        ' These labels are set between the black-and-white strings and their SetText call. They
        ' must not reuse strTitle or strOption1..3, or CtrlCompressionSetting3 would receive the
        ' wrong text.
        Label_MailAttachmentSettings.Text = m_Language.GetText("options_docsandpages_mailattachment_title", "mail attachment settings")
        RButton_MailAttachment_tif.Text = m_Language.GetText("options_docsandpages_mailattachment_tif", "send document(s) as tif file(s)")
        RButton_MailAttachment_pdf.Text = m_Language.GetText("options_docsandpages_mailattachment_pdf", "send document(s) as pdf file(s)")
        CBox_MailAttachment_zip.Text = m_Language.GetText("options_docsandpages_mailattachment_zip", "put document(s) in one zip file")

        CBox_TWAINParameterPriority.Text = m_Language.GetText("options_docsandpages_twainpriority", "TWAIN parameter priority [color and resolution]")

        ' This still receives the black-and-white values assigned above, because nothing in
        ' between changes the four variables.
        CtrlCompressionSetting3.SetText(strTitle, strOption1, strOption2, strOption3)


        '' set values from loaded options
        If (aOptions.TwainParameterPriority = 1) Then
            CBox_TWAINParameterPriority.Checked = True
        Else
            CBox_TWAINParameterPriority.Checked = False
        End If

        ' The stored compression value is passed through unchanged. The control decides how to
        ' show it.
        CtrlCompressionSetting1.SetValue(aOptions.ColorCompression)

        CtrlCompressionSetting2.SetValue(aOptions.GreyscaleCompression)

        CtrlCompressionSetting3.SetValue(aOptions.BlackWhiteCompression)

        ' Values 0 to 2 map directly to the same selection index. Anything else, such as 5 or -1,
        ' falls back to index 0.
        Select Case aOptions.MoveToTrashboxOnExport
            Case 0
                CtrlMultiSelection1.SetSelection(0)
            Case 1
                CtrlMultiSelection1.SetSelection(1)
            Case 2
                CtrlMultiSelection1.SetSelection(2)
            Case Else
                CtrlMultiSelection1.SetSelection(0)
        End Select

        Select Case aOptions.MoveToTrashboxOnMail
            Case 0
                CtrlMultiSelection2.SetSelection(0)
            Case 1
                CtrlMultiSelection2.SetSelection(1)
            Case 2
                CtrlMultiSelection2.SetSelection(2)
            Case Else
                CtrlMultiSelection2.SetSelection(0)
        End Select

        Select Case aOptions.MoveToTrashboxOnTwain
            Case 0
                CtrlMultiSelection3.SetSelection(0)
            Case 1
                CtrlMultiSelection3.SetSelection(1)
            Case 2
                CtrlMultiSelection3.SetSelection(2)
            Case Else
                CtrlMultiSelection3.SetSelection(0)
        End Select


        'scan settings trackbar init
        ScanSettings_TBar_TimescanInterval.Minimum = 0
        ' The timescan trackbar works on its own 0 to 140 scale. Seconds are converted to and from
        ' this scale with ConvertSecondsToTrackbarValue and ConvertTrackbarValueToSeconds.
        ScanSettings_TBar_TimescanInterval.Maximum = 140

        ScanSettings_TBar_AutoSnapshotDelay.Minimum = 0
        ScanSettings_TBar_AutoSnapshotDelay.Maximum = 10

        ' The export delay never goes below 2, so a stored value of 0 or 1 is raised to 2 when
        ' loaded.
        ScanSettings_TBar_AutoExportDelay.Minimum = 2
        ScanSettings_TBar_AutoExportDelay.Maximum = 20

        ' A negative stored interval leaves the trackbar at its designer value. Otherwise the
        ' converted position is limited to 0 to 140 before assignment, because a TrackBar rejects
        ' values outside its range.
        If (aOptions.TimeScanInterval >= 0) Then
            ScanSettings_TBar_TimescanInterval.Value = Math.Max(ScanSettings_TBar_TimescanInterval.Minimum, Math.Min(ScanSettings_TBar_TimescanInterval.Maximum, ConvertSecondsToTrackbarValue(aOptions.TimeScanInterval)))
        End If

        ' The label shows the seconds converted back from the limited trackbar position, not the
        ' raw option. An out-of-range option therefore displays its limited value.
        ScanSettings_TimescanInterval_CurrentValue_Label.Text = aLanguage.GetText("options_scansettings_timescaninterval_currentvalue_label", "Current value: %0 seconds").Replace("%0", ConvertTrackbarValueToSeconds(ScanSettings_TBar_TimescanInterval.Value))

        'scan settings trackbar init
        If (aOptions.AutoSnapshotDelay >= 0) Then
            ' The value is limited to 0 to 10. For example, a stored 15 shows as 10, and a
            ' negative value skips the assignment.
            ScanSettings_TBar_AutoSnapshotDelay.Value = Math.Min(ScanSettings_TBar_AutoSnapshotDelay.Maximum, Math.Max(ScanSettings_TBar_AutoSnapshotDelay.Minimum, aOptions.AutoSnapshotDelay))
        End If


        If (aOptions.AutoExportDelay >= 0) Then
            ScanSettings_TBar_AutoExportDelay.Value = Math.Min(ScanSettings_TBar_AutoExportDelay.Maximum, Math.Max(ScanSettings_TBar_AutoExportDelay.Minimum, aOptions.AutoExportDelay))
        End If


        If (aOptions.BrightnessBoost >= 0) Then
            ' Minimum and Maximum for the boost trackbar are not set in this method, so the
            ' designer range limits the value.
            ScanSettings_TBar_BrightnessBoost.Value = Math.Min(ScanSettings_TBar_BrightnessBoost.Maximum, Math.Max(ScanSettings_TBar_BrightnessBoost.Minimum, aOptions.BrightnessBoost))
        End If


        ' This only ever checks the box. When AlwaysA4 is not 1, the checkbox keeps whatever state
        ' it already had.
        If (aOptions.AlwaysA4 = 1) Then
            ScanSettings_CheckBox_AlwaysA4.Checked = True
        End If

        If (aOptions.ScanSound = 1) Then
            ScanSettings_CheckBox_ScanSound.Checked = True
        End If

        ' Any positive value counts as enabled, unlike the "= 1" tests used for the neighbouring
        ' checkboxes.
        If (aOptions.AutoWhiteBalance > 0) Then
            ScanSettings_CheckBox_AutoWhiteBalance.Checked = True
        Else
            ScanSettings_CheckBox_AutoWhiteBalance.Checked = False
        End If

        ' The fallback text here includes "%0", which is replaced with the trackbar's current
        ' integer value.
        ScanSettings_AutoSnapshotDelay_CurrentValue_Label.Text = m_Language.GetText("options_scansettings_autosnapshotdelay_currentvalue_label", "Current value: %0").Replace("%0", ScanSettings_TBar_AutoSnapshotDelay.Value)

        ScanSettings_AutoExportDelay_CurrentValue_Label.Text = m_Language.GetText("options_scansettings_autoexportdelay_currentvalue_label", "Current value: %0").Replace("%0", ScanSettings_TBar_AutoExportDelay.Value)

        ScanSettings_BrightnessBoost_CurrentValue_Label.Text = m_Language.GetText("options_scansettings_brightnessboost_currentvalue_label", "Current value: %0").Replace("%0", ScanSettings_TBar_BrightnessBoost.Value)

        '' strings of dialog itself
        Me.Text = aLanguage.GetText("options_dialog_title", "Software settings")
        Btn_OK.Text = aLanguage.GetText("options_dialog_ok_button", "OK")
        Btn_Cancel.Text = aLanguage.GetText("options_dialog_cancel_button", "Cancel")


        Dim i As Integer

        'application language
        For i = 0 To CBox_GeneralSettings_ApplicationLanguage.Items.Count - 1

            ' The comparison ignores case, so an option "DE" matches the item "de". The first
            ' match wins. When nothing matches, SelectedIndex is not set here.
            If (aOptions.ApplicationLanguage.ToUpper = CBox_GeneralSettings_ApplicationLanguage.Items.Item(i).ToString.ToUpper) Then
                CBox_GeneralSettings_ApplicationLanguage.SelectedIndex = i
                Exit For
            End If

        Next i

        'OCR language => make sure OCR language is one of the supported languages and not something different
        Select Case aOptions.OCRLanguage
            ' The match is case-sensitive against lowercase codes. "EN" or an unsupported code
            ' such as "ja" lands in Case Else and selects English, index 0. The indices must match
            ' the item order added above.
            Case "en"
                CBox_GeneralSettings_OCRLanguage.SelectedIndex = 0
            Case "de"
                CBox_GeneralSettings_OCRLanguage.SelectedIndex = 1
            Case "fr"
                CBox_GeneralSettings_OCRLanguage.SelectedIndex = 2
            Case "es"
                CBox_GeneralSettings_OCRLanguage.SelectedIndex = 3
            Case "it"
                CBox_GeneralSettings_OCRLanguage.SelectedIndex = 4
            Case "tr"
                CBox_GeneralSettings_OCRLanguage.SelectedIndex = 5
            Case "ru"
                CBox_GeneralSettings_OCRLanguage.SelectedIndex = 6
            Case "nl"
                CBox_GeneralSettings_OCRLanguage.SelectedIndex = 7
            Case "pl"
                CBox_GeneralSettings_OCRLanguage.SelectedIndex = 8
            Case Else
                CBox_GeneralSettings_OCRLanguage.SelectedIndex = 0
        End Select

        'power frequency
        Select Case aOptions.PowerFrequency
            ' Only 50 and 60 are recognised. Any other number, including 0, selects the 50 Hz
            ' entry.
            Case 50
                CBox_GeneralSettings_PowerFrequency.SelectedIndex = 0
            Case 60
                CBox_GeneralSettings_PowerFrequency.SelectedIndex = 1
            Case Else
                CBox_GeneralSettings_PowerFrequency.SelectedIndex = 0
        End Select

        ' The stored number encodes both format and zip: 0 means pdf, 1 tif, 2 pdf zipped, 3 tif
        ' zipped. For example, 3 checks the tif button and the zip box. Unknown values fall back
        ' to pdf without zip.
        Select Case aOptions.MailAttachmentFileFormat
            Case 0
                RButton_MailAttachment_pdf.Checked = True
                RButton_MailAttachment_tif.Checked = False
                CBox_MailAttachment_zip.Checked = False
            Case 1
                RButton_MailAttachment_pdf.Checked = False
                RButton_MailAttachment_tif.Checked = True
                CBox_MailAttachment_zip.Checked = False
            Case 2
                RButton_MailAttachment_pdf.Checked = True
                RButton_MailAttachment_tif.Checked = False
                CBox_MailAttachment_zip.Checked = True
            Case 3
                RButton_MailAttachment_pdf.Checked = False
                RButton_MailAttachment_tif.Checked = True
                CBox_MailAttachment_zip.Checked = True
            Case Else
                RButton_MailAttachment_pdf.Checked = True
                RButton_MailAttachment_tif.Checked = False
                CBox_MailAttachment_zip.Checked = False
        End Select


        'checkbox multi document support
        CBox_DocsAndPages_MultiDocumentSupport.Text = aLanguage.GetText("options_docsandpages_twain_multidocument_support", "Support for multi-document transfer via twain")
        ' Values other than 0 and 1 leave the checkbox unchanged.
        If (aOptions.TwainMultiDocumentSupport = 1) Then
            CBox_DocsAndPages_MultiDocumentSupport.Checked = True
        ElseIf (aOptions.TwainMultiDocumentSupport = 0) Then
            CBox_DocsAndPages_MultiDocumentSupport.Checked = False
        End If

        ' The mail client comes from a ToolboxHelper setting, not from aOptions. Only the exact,
        ' case-sensitive text "Outlook" selects Outlook. A missing or different value selects
        ' MAPI.
        If (aToolboxHelper.GetSetting("MailClient", "") = "Outlook") Then
            RButton_GeneralSettings_MailClient_MAPI.Checked = False
            RButton_GeneralSettings_MailClient_Outlook.Checked = True
        Else
            RButton_GeneralSettings_MailClient_MAPI.Checked = True
            RButton_GeneralSettings_MailClient_Outlook.Checked = False
        End If

        ' The table is centred inside the tab page. For example, a tab 600 wide and a table 450
        ' wide give Left = 75. An odd difference is rounded when the Double result is converted to
        ' Integer.
        TLP_ScanSettings.Left = (TP_Scan.Width - TLP_ScanSettings.Width) / 2
        TLP_ScanSettings.Top = (TP_Scan.Height - TLP_ScanSettings.Height) / 2

        ' The license control is initialised with the same language and helper objects, and Shown
        ' is called after Init.
        m_ctrlSceyeLicense = CtrlSceyeLicense1
        m_ctrlSceyeLicense.Init(aLanguage, aToolboxHelper)
        m_ctrlSceyeLicense.Shown()

        ' The boost row is hidden when the setting is missing, because the default is "0". Its
        ' trackbar value above is loaded regardless.
        If (m_toolboxhelper.GetSetting("IsBoostEnabled", "0") = "0") Then
            TLP_ScanSettings_BrightnessBoost.Visible = False
        End If

        If (m_toolboxhelper.GetSetting("SinglePageDocuments", "0") = "1") Then
            ScanSettings_CheckBox_SinglePageDocuments.Checked = True
        Else
            ScanSettings_CheckBox_SinglePageDocuments.Checked = False
        End If

        ' The default here is "1", so when the setting is absent the box ends up checked. The
        ' neighbouring settings default to unchecked instead.
        If (m_toolboxhelper.GetSetting("ExpertMode", "1") = "1") Then
            ScanSettings_Checkbox_ExportMode.Checked = True
        Else
            ScanSettings_Checkbox_ExportMode.Checked = False
        End If

        If (m_toolboxhelper.GetSetting("OptimizedWhite", "0") = "1") Then
            ScanSettings_Checkbox_OptimizedWhite.Checked = True
        Else
            ScanSettings_Checkbox_OptimizedWhite.Checked = False
        End If

        ' GetSetting returns "-1" only when the setting is absent or holds "-1". Any other stored
        ' value disables the after-twain selection control.
        If m_toolboxhelper.GetSetting("AutistaFirstStart", "-1") <> "-1" Then
            CtrlMultiSelection3.Enabled = False
        End If

        'Autista GUI

        If aOptions.AutistaTwainTransferLimitEnabled = 1 Then
            CBox_AutistaTwainCapacityEnabled.Checked = True
        Else
            CBox_AutistaTwainCapacityEnabled.Checked = False
        End If
        ' The warn-message box is enabled only while the capacity limit is checked. The line runs
        ' after Checked is assigned so that the two start in step.
        CBox_AutistaTwainCapacityShowWarnMessage.Enabled = CBox_AutistaTwainCapacityEnabled.Checked

        If aOptions.AutistaTwainTransferLimitWarnMessageEnabled = 1 Then
            CBox_AutistaTwainCapacityShowWarnMessage.Checked = True
        Else
            CBox_AutistaTwainCapacityShowWarnMessage.Checked = False
        End If

        If aOptions.AutistaTwainSessionTimeEnabled = 1 Then
            CBox_AutistaTwainSessionTimeEnabled.Checked = True
        Else
            CBox_AutistaTwainSessionTimeEnabled.Checked = False
        End If

        ' The stored session time is limited to the trackbar's designer range before assignment.
        ' UpdateSessionTimeLabel runs afterwards so it sees the limited value.
        TBar_AutistaTwainSessionTime.Value = Math.Max(TBar_AutistaTwainSessionTime.Minimum, Math.Min(TBar_AutistaTwainSessionTime.Maximum, aOptions.AutistaTwainSessionTimeLimitSeconds))
        UpdateSessionTimeLabel()

        TBar_AutistaTwainCapacity.Value = Math.Max(TBar_AutistaTwainCapacity.Minimum, Math.Min(TBar_AutistaTwainCapacity.Maximum, aOptions.AutistaTwainTransferLimitValue))
        ' The label shows the limited capacity value, not the raw option.
        lbl_AutistaTwainWarningLevel.Text = TBar_AutistaTwainCapacity.Value.ToString

        ' The ambient list is cleared and filled here, but this method does not select an entry.
        CBox_AmbientOption.Items.Clear()
        CBox_AmbientOption.Items.Add(aLanguage.GetText("options_ambientoption_0", "Umgebung mit normaler (Büro)-Helligkeit"))
        CBox_AmbientOption.Items.Add(aLanguage.GetText("options_ambientoption_1", "Umgebung mit etwas dunklerer Helligkeit"))
        CBox_AmbientOption.Items.Add(aLanguage.GetText("options_ambientoption_2", "Umgebung mit dunklerer Helligkeit"))
        CBox_AmbientOption.Items.Add(aLanguage.GetText("options_ambientoption_3", "Umgebung mit sehr dunkler Helligkeit"))

        ' These are global settings with pipe-separated keys. An absent key gives an empty text
        ' box.
        TBox_TransferV_AG_Name.Text = m_toolboxhelper.GetGlobalSetting("Workspace|Transfervermerk|Auftraggeber|Name", "")
        TBox_TransferV_AG_Strasse.Text = m_toolboxhelper.GetGlobalSetting("Workspace|Transfervermerk|Auftraggeber|Strasse", "")
        TBox_TransferV_AG_Ort.Text = m_toolboxhelper.GetGlobalSetting("Workspace|Transfervermerk|Auftraggeber|Ort", "")
        TBox_TransferV_AG_PLZ.Text = m_toolboxhelper.GetGlobalSetting("Workspace|Transfervermerk|Auftraggeber|PLZ", "")
        TBox_TransferV_AG_OrgEinheit.Text = m_toolboxhelper.GetGlobalSetting("Workspace|Transfervermerk|Auftraggeber|OrgEinheit", "")

        TBox_TransferV_AN_Name.Text = m_toolboxhelper.GetGlobalSetting("Workspace|Transfervermerk|Auftragnehmer|Name", "")
        TBox_TransferV_AN_Strasse.Text = m_toolboxhelper.GetGlobalSetting("Workspace|Transfervermerk|Auftragnehmer|Strasse", "")
        TBox_TransferV_AN_Ort.Text = m_toolboxhelper.GetGlobalSetting("Workspace|Transfervermerk|Auftragnehmer|Ort", "")
        TBox_TransferV_AN_PLZ.Text = m_toolboxhelper.GetGlobalSetting("Workspace|Transfervermerk|Auftragnehmer|PLZ", "")
        TBox_TransferV_AN_OrgEinheit.Text = m_toolboxhelper.GetGlobalSetting("Workspace|Transfervermerk|Auftragnehmer|OrgEinheit", "")

        If m_toolboxhelper.GetGlobalSetting("Workspace|Transfervermerk|Enabled", "0") = "1" Then
            CBox_TransferV_Einbetten.Checked = True
        Else
            CBox_TransferV_Einbetten.Checked = False
        End If

        Dim sUsername As String
        Dim sSystemname As String

        sUsername = m_toolboxhelper.GetGlobalSetting("Workspace|Transfervermerk|Username", "")
        sSystemname = m_toolboxhelper.GetGlobalSetting("Workspace|Transfervermerk|Systemname", "")

        ' An empty stored user name or system name falls back to the current user's name or the
        ' machine name, so both boxes always show some value.
        If sUsername.Length = 0 Then
            sUsername = My.User.Name
        End If

        If sSystemname.Length = 0 Then
            sSystemname = My.Computer.Name
        End If

        TBox_TransferV_UserName.Text = sUsername
        TBox_TransferV_SystemName.Text = sSystemname

        ' Set last. Assigning SelectedIndex above raises SelectedIndexChanged, and the handlers
        ' ignore those events until this flag is True, so loading does not overwrite m_NewOptions.
        m_bInitCompleted = True


    End Sub

    Private Sub Btn_Cancel_Click(sender As Object, e As EventArgs) Handles Btn_Cancel.Click
        ' m_bOK records the outcome. Closing is left to whoever handles FormCloseRequest.
        m_bOK = False
        RaiseEvent FormCloseRequest(Result.Cancel)
    End Sub

    Private Sub Btn_OK_Click(sender As Object, e As EventArgs) Handles Btn_OK.Click
        m_bOK = True
        RaiseEvent FormCloseRequest(Result.Ok)

    End Sub

    Private Sub CBox_GeneralSettings_ApplicationLanguage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBox_GeneralSettings_ApplicationLanguage.SelectedIndexChanged
        If (m_bInitCompleted = True) Then
            ' The stored value is the file stem shown in the list, for example "de", which is the
            ' same form matched during InitDialog.
            m_NewOptions.ApplicationLanguage = CBox_GeneralSettings_ApplicationLanguage.SelectedItem.ToString
        End If
    End Sub

    Private Sub CBox_GeneralSettings_OCRLanguage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBox_GeneralSettings_OCRLanguage.SelectedIndexChanged
        If (m_bInitCompleted = True) Then
            ' This reverses the table used in InitDialog. An index of -1 matches no case and
            ' leaves OCRLanguage unchanged.
            Select Case CBox_GeneralSettings_OCRLanguage.SelectedIndex
                Case 0
                    m_NewOptions.OCRLanguage = "en"
                Case 1
                    m_NewOptions.OCRLanguage = "de"
                Case 2
                    m_NewOptions.OCRLanguage = "fr"
                Case 3
                    m_NewOptions.OCRLanguage = "es"
                Case 4
                    m_NewOptions.OCRLanguage = "it"
                Case 5
                    m_NewOptions.OCRLanguage = "tr"
                Case 6
                    m_NewOptions.OCRLanguage = "ru"
                Case 7
                    m_NewOptions.OCRLanguage = "nl"
                Case 8
                    m_NewOptions.OCRLanguage = "pl"

            End Select
        End If
    End Sub

    Private Sub CBox_GeneralSettings_PowerFrequency_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBox_GeneralSettings_PowerFrequency.SelectedIndexChanged
        If (m_bInitCompleted = True) Then
            ' Index 0 maps to 50 and index 1 maps to 60. Any other index leaves PowerFrequency
            ' unchanged.
            Select Case CBox_GeneralSettings_PowerFrequency.SelectedIndex
                Case 0
                    m_NewOptions.PowerFrequency = 50
                Case 1
                    m_NewOptions.PowerFrequency = 60
            End Select
        End If
    End Sub

    Private Sub ScanSettings_TBar_TimescanInterval_Scroll(sender As Object, e As EventArgs) Handles ScanSettings_TBar_TimescanInterval.Scroll
        If (m_bInitCompleted = True) Then
            ' Scroll fires on user interaction. The label and the option are both derived from the
            ' same trackbar value converted to seconds.
            ScanSettings_TimescanInterval_CurrentValue_Label.Text = m_Language.GetText("options_scansettings_timescaninterval_currentvalue_label", "Current value: %0 seconds").Replace("%0", ConvertTrackbarValueToSeconds(ScanSettings_TBar_TimescanInterval.Value))
            ' The option stores seconds, not the trackbar position, which is the same unit
            ' InitDialog converts from.
            m_NewOptions.TimeScanInterval = ConvertTrackbarValueToSeconds(ScanSettings_TBar_TimescanInterval.Value)
        End If
    End Sub

End Class
