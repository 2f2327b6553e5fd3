' Builds a ribbon-style user control with tabs for device, document, page and extra settings, and
' keeps its labels, tooltips and toggle states in line with what the caller reports. The
' constructor sets default state, creates a stopped resize timer and fills the combo boxes with
' English entries. UpdateTranslation takes a language object plus device and Twain values and
' relabels every tab, button and combo box. It attaches tooltips through the Set...Tooltip
' helpers, each of which puts a RibbonToolTipHelper into the control's Tag. SetToggleState turns
' an integer state into button states and keeps the AutoScan/AutoGroup pair and the three
' colour-mode buttons consistent. The public properties read and write the controls directly, so
' the controls hold the only copy of those values.
Partial Public Class MyAutoscanRibbon
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' InitializeComponent has to run first because every later step touches designer-created
    ''' controls; the fields are set before ShowPanel and the combo box fill run.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_CurrentTab = AutoscanRibbonTab.Unknown
        m_bDisableColorModeClicks = False

        m_PanelActiveColor = Color.White
        m_PanelInactiveColor = Color.Silver

        m_bTwainTransferMode = False

        ' The timer is created stopped and only the Resize handler starts it. Resize can be raised
        ' while InitializeComponent lays out the control, before this line runs, which is why that
        ' handler checks for Nothing.
        m_tmrResize = New Timer
        m_tmrResize.Interval = 200
        m_tmrResize.Enabled = False

        ShowPanel(AutoscanRibbonTab.Sceye, False)
        m_RibbonFont = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        ' This gives the combo boxes English entries until UpdateTranslation rebuilds the filter
        ' list. Both places add the filter items in the same order, so a selected filter index
        ' keeps its meaning across a language change.
        InitComboBoxes()

    End Sub
    ''' <summary>
    ''' Resolution entries run 100, 150, 200, 300, 400 dpi, so index 0 is 100 dpi and index 3 is 300
    ''' dpi. The filter entries are index 0 none, 1 fast text and 2 image plus text. Clearing first
    ''' means a repeat call leaves exactly these entries instead of duplicates.
    ''' </summary>
    Private Sub InitComboBoxes()
        CBox_Sceye_Resolution.Items.Clear()
        CBox_Sceye_Resolution.Items.Add("Resolution: 100 dpi")
        CBox_Sceye_Resolution.Items.Add("Resolution: 150 dpi")
        CBox_Sceye_Resolution.Items.Add("Resolution: 200 dpi")
        CBox_Sceye_Resolution.Items.Add("Resolution: 300 dpi")
        CBox_Sceye_Resolution.Items.Add("Resolution: 400 dpi")

        CBox_Sceye_Filter.Items.Clear()
        CBox_Sceye_Filter.Items.Add(" no(Filter)")
        CBox_Sceye_Filter.Items.Add("Text(Filter(fast))")
        CBox_Sceye_Filter.Items.Add("Image+Text filter")

    End Sub
    ''' <summary>
    ''' UpdateTranslation calls this first, so after a translation pass m_clsLanguage refers to the
    ''' same object that produced the labels.
    ''' </summary>
    Public Sub SetLngObject(ByRef aClsLanguage As Telratro.ClsLanguage)
        m_clsLanguage = aClsLanguage
    End Sub
    ''' <summary>
    ''' Len returns 0 for both an empty string and Nothing, so in either case the control is left
    ''' untouched, keeping any earlier tooltip and Tag. Otherwise the text goes through the shared
    ''' ToolTip1, and a new helper holding the language key and the control replaces whatever Tag
    ''' held, so repeated calls do not pile up helpers.
    ''' </summary>
    Public Sub SetRibbonButtonTooltip(ByRef aControl As AutoScanRibbonButton, strTooltip As String, ByVal strLngIdentifier As String)
        If Len(strTooltip) > 0 Then
            aControl.ButtonTooltip = strTooltip
            aControl.ToolTipProvider = Me.ToolTip1

            Dim RibbonTooltipHelpder As New RibbonToolTipHelper
            RibbonTooltipHelpder.strLngIdentifier = strLngIdentifier
            RibbonTooltipHelpder.ParentObject = aControl
            aControl.Tag = RibbonTooltipHelpder

        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as SetRibbonButtonTooltip, but for the multi-state toggle button
    ''' type; the light button is passed here.
    ''' </summary>
    Public Sub SetRibbonToggleButtonMultiTooltip(ByRef aControl As AutoScanRibbonToggleButtonMulti, strTooltip As String, ByVal strLngIdentifier As String)
        If Len(strTooltip) > 0 Then
            aControl.ButtonTooltip = strTooltip
            aControl.ToolTipProvider = Me.ToolTip1

            Dim RibbonTooltipHelpder As New RibbonToolTipHelper
            RibbonTooltipHelpder.strLngIdentifier = strLngIdentifier
            RibbonTooltipHelpder.ParentObject = aControl
            aControl.Tag = RibbonTooltipHelpder

        End If
    End Sub
    ''' <summary>
    ''' Follows the same steps for two-state toggle buttons. If GetText yields an empty string, the
    ''' tooltip and helper from an earlier call stay in place.
    ''' </summary>
    Public Sub SetRibbonToggleButtonTooltip(ByRef aControl As AutoScanRibbonToggleButton, strTooltip As String, ByVal strLngIdentifier As String)
        If Len(strTooltip) > 0 Then
            aControl.ButtonTooltip = strTooltip
            aControl.ToolTipProvider = Me.ToolTip1

            Dim RibbonTooltipHelpder As New RibbonToolTipHelper
            RibbonTooltipHelpder.strLngIdentifier = strLngIdentifier
            RibbonTooltipHelpder.ParentObject = aControl
            aControl.Tag = RibbonTooltipHelpder

        End If
    End Sub
    ''' <summary>
    ''' Plain WinForms buttons have no ButtonTooltip property, so the text goes straight to
    ''' ToolTip1.SetToolTip. The helper here carries a display title in strTitle instead of a
    ''' language key. Empty text leaves both the existing tooltip and the Tag in place.
    ''' </summary>
    Public Sub SetButtonTooltip(ByRef aControl As System.Windows.Forms.Button, strTooltip As String, ByVal strTitle As String)
        If Len(strTooltip) > 0 Then
            ToolTip1.SetToolTip(aControl, strTooltip)

            Dim RibbonTooltipHelpder As New RibbonToolTipHelper
            RibbonTooltipHelpder.strTitle = strTitle
            RibbonTooltipHelpder.ParentObject = aControl
            aControl.Tag = RibbonTooltipHelpder

        End If
    End Sub
    Public Sub SetTooltips(ByRef LngObj As Telratro.ClsLanguage)

    End Sub
    ''' <summary>
    ''' These three enabled properties read and write the toggle buttons directly and keep no field,
    ''' so the button is the only store of the flag.
    ''' </summary>
    Public Property ButtonAutoscanEnabled() As Boolean
        Get
            Return ARTButton_Sceye_AutoScan.ToggleButtonEnabled
        End Get
        Set(ByVal value As Boolean)
            ARTButton_Sceye_AutoScan.ToggleButtonEnabled = value
        End Set
    End Property
    Public Property ButtonAutoGroupEnabled() As Boolean
        Get
            Return ARTButton_Sceye_AutoGroup.ToggleButtonEnabled
        End Get
        Set(ByVal value As Boolean)
            ARTButton_Sceye_AutoGroup.ToggleButtonEnabled = value
        End Set
    End Property
    Public Property ButtonAutoSaveEnabled() As Boolean
        Get
            Return ARTButton_Sceye_AutoSave.ToggleButtonEnabled
        End Get
        Set(ByVal value As Boolean)
            ARTButton_Sceye_AutoSave.ToggleButtonEnabled = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the autoname text box live, so text the user types is returned without any
    ''' event having to fire.
    ''' </summary>
    Public Property DocumentName() As String
        Get
            Return TBox_Sceye_Autoname.Text
        End Get
        Set(ByVal value As String)
            TBox_Sceye_Autoname.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Refresh invalidates the control and its children and repaints them at once, instead of
    ''' waiting for the next paint message.
    ''' </summary>
    Private Sub MyAutoscanRibbon_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Disabling and then re-enabling the timer restarts its 200 ms interval, so a burst of Resize
    ''' events lets it elapse only once, 200 ms after the last event. The Nothing check covers
    ''' Resize raised before the constructor has created the timer.
    ''' </summary>
    Private Sub MyAutoscanRibbon_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If m_tmrResize IsNot Nothing Then
            m_tmrResize.Enabled = False
            m_tmrResize.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Order matters here: SetLngObject runs first, and each rebuilt combo box saves its selection
    ''' before Items.Clear, which resets SelectedIndex to -1, then restores it after refilling. The
    ''' Twain colour-mode value marks one button: 1 Color, 2 Grayscale, 3 black and white; any other
    ''' value marks none.
    ''' </summary>
    Public Sub UpdateTranslation(ByRef LngObj As Telratro.ClsLanguage, ByVal bIsA3Cam As Boolean, ByVal bIs_S_CamType As Boolean, ByVal iTwainResolutionValue As Integer, ByVal iTwainColormodeValue As Integer)
        SetLngObject(LngObj)
        ' These hold the filter and white-balance selections across the Clear calls below.
        Dim iSelectedIndex As Integer
        Dim iSelectedIndecAwb As Integer
        Label_Tab_Sceye.Text = LngObj.GetText("sceye_title_label", "sceye")

        ARTButton_Sceye_AutoScan.ToggleButtonText = LngObj.GetText("sceye_autoscan_button", "Autoscan")
        ARTButton_Sceye_AutoGroup.ToggleButtonText = LngObj.GetText("sceye_autogroup_button", "Autogroup")
        ARTButton_Sceye_AutoSave.ToggleButtonText = LngObj.GetText("sceye_autosave_button", "Autosave")
        ARTButton_Sceye_AutoCrop.ToggleButtonText = LngObj.GetText("sceye_autocrop_button", "Autocrop")
        Label_Sceye_Autoname.Text = LngObj.GetText("sceye_autoname_label", "Autoname")
        SetRibbonToggleButtonTooltip(ARTButton_Sceye_AutoScan, LngObj.GetText("sceye_autoscan_button_tt", "TP1"), "sceye_autoscan_button_tt")
        SetRibbonToggleButtonTooltip(ARTButton_Sceye_AutoGroup, LngObj.GetText("sceye_autogroup_button_tt", "TP2"), "sceye_autogroup_button_tt")
        SetRibbonToggleButtonTooltip(ARTButton_Sceye_AutoSave, LngObj.GetText("sceye_autosave_button_tt", "TP3"), "sceye_autosave_button_tt")
        SetRibbonToggleButtonTooltip(ARTButton_Sceye_AutoCrop, LngObj.GetText("sceye_autocrop_button_tt", "TP4"), "sceye_autocrop_button_tt")
        Label_AutoModes.Text = LngObj.GetText("sceye_automodes_label", "Auto Modes")
        Label_ScanSettings.Text = LngObj.GetText("sceye_scan_settings_label", "Scan Settings")
        Label_DeviceSettings.Text = LngObj.GetText("sceye_device_settings_label", "Device Settings")
        Label_Sceye_Brightness.Text = LngObj.GetText("sceye_brightness_label", "Brightness")

        ' This is called with 0 on every translation pass, whatever device flags were passed in.
        SetScanFormat(0)

        ' For example, iTwainColormodeValue = 2 gives the Color text unchanged, the Grayscale text
        ' with " *" appended, and the black-and-white text unchanged. Only the matching button
        ' gets the suffix, added after translation.
        If (iTwainColormodeValue = 1) Then
            ARTButton_Sceye_Colormode_Color.ToggleButtonText = LngObj.GetText("sceye_colormode_color_button", "Color") & " *"
        Else
            ARTButton_Sceye_Colormode_Color.ToggleButtonText = LngObj.GetText("sceye_colormode_color_button", "Color")
        End If

        If (iTwainColormodeValue = 2) Then
            ARTButton_Sceye_Colormode_Grayscale.ToggleButtonText = LngObj.GetText("sceye_colormode_grayscale_button", "Grayscale") & " *"
        Else
            ARTButton_Sceye_Colormode_Grayscale.ToggleButtonText = LngObj.GetText("sceye_colormode_grayscale_button", "Grayscale")
        End If

        If (iTwainColormodeValue = 3) Then
            ARTButton_Sceye_Colormode_BlackWhite.ToggleButtonText = LngObj.GetText("sceye_colormode_black_and_white_button", "BW") & " *"
        Else
            ARTButton_Sceye_Colormode_BlackWhite.ToggleButtonText = LngObj.GetText("sceye_colormode_black_and_white_button", "BW")
        End If

        SetRibbonToggleButtonTooltip(ARTButton_Sceye_Colormode_Color, LngObj.GetText("sceye_colormode_color_button_tt", "TP5"), "sceye_colormode_color_button_tt")
        SetRibbonToggleButtonTooltip(ARTButton_Sceye_Colormode_Grayscale, LngObj.GetText("sceye_colormode_grayscale_button_tt", "TP6"), "sceye_colormode_grayscale_button_tt")
        SetRibbonToggleButtonTooltip(ARTButton_Sceye_Colormode_BlackWhite, LngObj.GetText("sceye_colormode_black_and_white_button_tt", "TP7"), "sceye_colormode_black_and_white_button_tt")
        SetRibbonToggleButtonMultiTooltip(ARTButton_Sceye_Light, LngObj.GetText("sceye_light_button_tt", "TP8"), "sceye_light_button_tt")
        SetRibbonToggleButtonTooltip(ARTButton_Sceye_Laser, LngObj.GetText("sceye_laser_button_tt", "TP9"), "sceye_laser_button_tt")

        ' The resolution combo box is handed off together with both camera flags and the Twain
        ' resolution, while the filter list is rebuilt here.
        UpdateResolution(LngObj, bIsA3Cam, bIs_S_CamType, iTwainResolutionValue)
        ' For example, with "Image+Text filter" selected, index 2 is saved, the list is cleared
        ' and refilled with three translated entries, and index 2 reselects the same filter in the
        ' new language. A saved -1, meaning nothing was selected, is restored as -1.
        iSelectedIndex = CBox_Sceye_Filter.SelectedIndex
        CBox_Sceye_Filter.Items.Clear()
        CBox_Sceye_Filter.Items.Add(LngObj.GetText("sceye_filter_no_filter_combobox_item", " no(Filter)"))
        CBox_Sceye_Filter.Items.Add(LngObj.GetText("sceye_filter_fast_text_combobox_item", "Text(Filter(fast))"))

        CBox_Sceye_Filter.Items.Add(LngObj.GetText("sceye_filter_textandimage_combobox_item", "Image+Text filter"))
        CBox_Sceye_Filter.SelectedIndex = iSelectedIndex


        ' Uses the same save, clear, refill and restore sequence for the white-balance methods.
        ' After the refill the list holds three entries, so a saved index from 0 to 2, or -1,
        ' comes back unchanged.
        iSelectedIndecAwb = CBox_Sceye_AutoWhiteBalance.SelectedIndex
        CBox_Sceye_AutoWhiteBalance.Items.Clear()
        CBox_Sceye_AutoWhiteBalance.Items.Add(LngObj.GetText("sceye_autowhitebalance_method1", "auto white-balance (normal)"))
        CBox_Sceye_AutoWhiteBalance.Items.Add(LngObj.GetText("sceye_autowhitebalance_method2", "auto white-balance (stabilized)"))
        CBox_Sceye_AutoWhiteBalance.Items.Add(LngObj.GetText("sceye_autowhitebalance_method3", "farbige Formulare"))

        CBox_Sceye_AutoWhiteBalance.SelectedIndex = iSelectedIndecAwb

        ' The light and laser buttons take their captions through Text, while the other toggle
        ' buttons in this method use ToggleButtonText.
        ARTButton_Sceye_Light.Text = LngObj.GetText("sceye_light_button", "Light")
        ARTButton_Sceye_Laser.Text = LngObj.GetText("sceye_laser_button", "Laser")

        Label_Tab_Docs.Text = LngObj.GetText("docs_title_label", "Docs")
        Label_Docs_Edit.Text = LngObj.GetText("docs_edit_label", "Edit")
        Label_Docs_ThumbnailSize.Text = LngObj.GetText("docs_thumbnailsize_label", "thumbnail size")
        RButton_Docs_Rename.ButtonText = LngObj.GetText("docs_rename_button", "Rename")
        RButton_Docs_Split.ButtonText = LngObj.GetText("docs_split_button", "Split")
        RButton_Docs_Merge.ButtonText = LngObj.GetText("docs_merge_button", "Merge")
        RButton_Docs_Delete.ButtonText = LngObj.GetText("docs_delete_button", "Delete")

        SetRibbonButtonTooltip(RButton_Docs_Rename, LngObj.GetText("docs_rename_button_tt", "TP13"), "docs_rename_button_tt")
        SetRibbonButtonTooltip(RButton_Docs_Split, LngObj.GetText("docs_split_button_tt", "TP14"), "docs_split_button_tt")
        SetRibbonButtonTooltip(RButton_Docs_Merge, LngObj.GetText("docs_merge_button_tt", "TP15"), "docs_merge_button_tt")
        SetRibbonButtonTooltip(RButton_Docs_Delete, LngObj.GetText("docs_delete_button_tt", "TP16"), "docs_delete_button_tt")

        ' The %0 and %1 markers in this tooltip are stored as they are; nothing in this method
        ' fills them in.
        SetRibbonButtonTooltip(RButton_Docs_Trashbox, LngObj.GetText("doc_trashbox_button_tt", "Documents: %0$Size: %1 MB"), "doc_trashbox_button_tt")

        RButton_Docs_Trashbox.ButtonText = LngObj.GetText("docs_trashbox_button", "Trashbox")
        Label_Docs_Trashbox.Text = LngObj.GetText("docs_trashbox_label", "Trashbox")

        Label_Tab_Pages.Text = LngObj.GetText("pages_title_label", "Pages")
        Label_Tab_Extras.Text = LngObj.GetText("extras_title_label", "Extras")
        Label_Pages_BorderRemoval.Text = LngObj.GetText("pages_border_removal_label", "Border removal")
        Label_Pages_Clipboard.Text = LngObj.GetText("pages_clipboard_label", "Clipboard")
        Label_Pages_PostProcessing.Text = LngObj.GetText("pages_post_processing_label", "Post processing")
        Label_Pages_Rotate.Text = LngObj.GetText("pages_rotate_label", "Rotate")

        ARTButton_Pages_Cut.ToggleButtonText = LngObj.GetText("pages_cut_button", "Cut")
        ARTButton_Pages_Copy.ToggleButtonText = LngObj.GetText("pages_copy_button", "Copy")
        ARTButton_Pages_Paste.ToggleButtonText = LngObj.GetText("pages_paste_button", "Paste")
        SetRibbonToggleButtonTooltip(ARTButton_Pages_Cut, LngObj.GetText("pages_cut_button_tt", "TP18"), "pages_cut_button_tt")
        SetRibbonToggleButtonTooltip(ARTButton_Pages_Paste, LngObj.GetText("pages_paste_button_tt", "TP19"), "pages_paste_button_tt")
        SetRibbonToggleButtonTooltip(ARTButton_Pages_Copy, LngObj.GetText("pages_copy_button_tt", "TP20"), "pages_copy_button_tt")

        ' For plain buttons the third argument is itself translated and becomes the helper's
        ' title, whereas the ribbon button calls store the untranslated key.
        SetButtonTooltip(Btn_Pages_RotateLeft, LngObj.GetText("pages_rotatate_left_button_tt", "TP21"), LngObj.GetText("pages_rotatate_left_button_tt_title", "pages_rotatate_left_button_tt_title"))
        SetButtonTooltip(Btn_Pages_RotateRight, LngObj.GetText("pages_rotate_right_button_tt", "TP22"), LngObj.GetText("pages_rotate_right_button_tt_title", "pages_rotate_right_button_tt_title"))
        SetButtonTooltip(Btn_Pages_BorderRemoval_Minus, LngObj.GetText("pages_border_removal_minus_button_tt", "TP23"), LngObj.GetText("pages_border_removal_minus_button_tt_title", "pages_border_removal_minus_button_tt_title"))
        SetButtonTooltip(Btn_Pages_BorderRemoval_Plus, LngObj.GetText("pages_border_removal_plus_button_tt", "TP24"), LngObj.GetText("pages_border_removal_plus_button_tt_title", "pages_border_removal_plus_button_tt_title"))
        SetButtonTooltip(Btn_Pages_Brightness_Minus, LngObj.GetText("pages_brightness_minus_button_tt", "TP25"), LngObj.GetText("pages_brightness_minus_button_tt_title", "pages_brightness_minus_button_tt_title"))
        SetButtonTooltip(Btn_Pages_Brightness_Plus, LngObj.GetText("pages_brightness_plus_button_tt", "TP26"), LngObj.GetText("pages_brightness_plus_button_tt_title", "pages_brightness_plus_button_tt_title"))
        SetButtonTooltip(Btn_Pages_Saturation_Minus, LngObj.GetText("pages_saturation_minus_button_tt", "TP28"), LngObj.GetText("pages_saturation_minus_button_tt_title", "pages_saturation_minus_button_tt_title"))
        SetButtonTooltip(Btn_Pages_Saturation_Plus, LngObj.GetText("pages_saturation_plus_button_tt", "TP29"), LngObj.GetText("pages_saturation_plus_button_tt_title", "pages_saturation_plus_button_tt_title"))
        SetButtonTooltip(Btn_Pages_BorderRemovalSettings, LngObj.GetText("pages_border_removal_button_tt", "TP29"), LngObj.GetText("pages_border_removal_button_tt_title", "pages_border_removal_button_tt_title"))
        SetButtonTooltip(Btn_Pages_PostProcessingSettings, LngObj.GetText("pages_border_post_processing_tt", "TP30"), LngObj.GetText("pages_border_post_processing_tt_title", "pages_border_post_processing_tt_title"))
        ' These three brightness calls pass an empty second argument. Whenever GetText returns an
        ' empty string, SetButtonTooltip skips the control entirely.
        SetButtonTooltip(Btn_Sceye_BrightnessAuto, LngObj.GetText("sceye_brightness_auto_tt", ""), LngObj.GetText("sceye_brightness_auto_tt_title", "sceye_brightness_auto_tt_title"))
        SetButtonTooltip(Btn_Sceye_Brightness_Minus, LngObj.GetText("sceye_brightness_minus_tt", ""), LngObj.GetText("sceye_brightness_minus_tt_title", "sceye_brightness_minus_tt_title"))
        SetButtonTooltip(Btn_Sceye_BrightnessPlus, LngObj.GetText("sceye_brightness_plus_tt", ""), LngObj.GetText("sceye_brightness_plus_tt_title", "sceye_brightness_plus_tt_title"))

        ' Combo boxes and track bars get their tooltips straight from ToolTip1; no helper is
        ' created for them in this block.
        ToolTip1.SetToolTip(CBox_Sceye_Filter, LngObj.GetText("sceye_filter_title_tt", "Filter"))
        ToolTip1.SetToolTip(CBox_Sceye_Resolution, LngObj.GetText("sceye_resolution_title_tt", "Resolution"))
        ToolTip1.SetToolTip(TBar_Docs_ThumbnailSize, LngObj.GetText("docs_thumbnailsize_title_tt", "Thumbnail size"))
        ToolTip1.SetToolTip(TBar_Pages_BorderRemoval, LngObj.GetText("pages_borderremoval_title_tt", "Border removal"))
        ToolTip1.SetToolTip(TBar_Pages_Brightness, LngObj.GetText("pages_brightness_title_tt", "Brightness"))
        ToolTip1.SetToolTip(TBar_Pages_Saturation, LngObj.GetText("pages_saturation_title_tt", "Saturation"))
        ' This tooltip provider receives the key string itself, not a GetText result.
        WhiteBalanceTooltipMultiline.SetToolTip(CBox_Sceye_AutoWhiteBalance, "sceye_autowhitebalance")

        ' The two combo boxes keep a plain string in Tag, while the other controls keep a
        ' RibbonToolTipHelper, so any code reading Tag has to check its type first.
        CBox_Sceye_Filter.Tag = LngObj.GetText("sceye_filter_title_tt", "Filter")
        CBox_Sceye_Resolution.Tag = LngObj.GetText("sceye_resolution_title_tt", "Resolution")

        ' Each track bar gets a helper holding both a title and a body text, and that helper
        ' replaces the Tag on every translation pass.
        ToolTip1.SetToolTip(TBar_Docs_ThumbnailSize, LngObj.GetText("docs_thumbnailsize_title_tt", "Thumbnail size"))
        Dim RibbonTooltipHelpderDocThumbTitle As New RibbonToolTipHelper
        RibbonTooltipHelpderDocThumbTitle.ParentObject = TBar_Docs_ThumbnailSize
        RibbonTooltipHelpderDocThumbTitle.strTitle = LngObj.GetText("docs_thumbnailsize_title_tt", "Thumbnail size")
        RibbonTooltipHelpderDocThumbTitle.strText = LngObj.GetText("docs_thumbnailsize_tt", "Thumbnail size")
        TBar_Docs_ThumbnailSize.Tag = RibbonTooltipHelpderDocThumbTitle


        ToolTip1.SetToolTip(TBar_Pages_BorderRemoval, LngObj.GetText("pages_borderremoval_title_tt", "Border removal"))
        Dim RibbonTooltipHelpderPageBorderTitle As New RibbonToolTipHelper
        RibbonTooltipHelpderPageBorderTitle.strTitle = LngObj.GetText("pages_borderremoval_title_tt", "Border removal")
        RibbonTooltipHelpderPageBorderTitle.strText = LngObj.GetText("pages_borderremoval_tt", "Border removal")
        RibbonTooltipHelpderPageBorderTitle.ParentObject = TBar_Pages_BorderRemoval
        TBar_Pages_BorderRemoval.Tag = RibbonTooltipHelpderPageBorderTitle

        ToolTip1.SetToolTip(TBar_Pages_Brightness, LngObj.GetText("pages_brightness_title_tt", "Brightness"))
        Dim RibbonTooltipHelpderPageBrightnessTitle As New RibbonToolTipHelper
        RibbonTooltipHelpderPageBrightnessTitle.strTitle = LngObj.GetText("pages_brightness_title_tt", "Brightness")
        RibbonTooltipHelpderPageBrightnessTitle.strText = LngObj.GetText("pages_brightness_tt", "Brightness")
        RibbonTooltipHelpderPageBrightnessTitle.ParentObject = TBar_Pages_Brightness
        TBar_Pages_Brightness.Tag = RibbonTooltipHelpderPageBrightnessTitle

        ToolTip1.SetToolTip(TBar_Pages_Saturation, LngObj.GetText("pages_saturation_title_tt", "Saturation"))
        Dim RibbonTooltipHelpderPageSaturationTitle As New RibbonToolTipHelper
        RibbonTooltipHelpderPageSaturationTitle.strTitle = LngObj.GetText("pages_saturation_title_tt", "Saturation")
        RibbonTooltipHelpderPageSaturationTitle.strText = LngObj.GetText("pages_saturation_tt", "Saturation")
        RibbonTooltipHelpderPageSaturationTitle.ParentObject = TBar_Pages_Saturation
        TBar_Pages_Saturation.Tag = RibbonTooltipHelpderPageSaturationTitle

        SetRibbonButtonTooltip(RButton_Pages_ShowPages, LngObj.GetText("pages_show_pages_button_tt", "TP31"), "pages_show_pages_button_tt")

        RButton_Extras_Bookmode.ButtonText = LngObj.GetText("extras_bookmode_button", "Bookmode")
        RButton_Extras_Multiscan.ButtonText = LngObj.GetText("extras_multiscan_button", "Multiscan")
        RButton_Extras_Timescan.ButtonText = LngObj.GetText("extras_timescan_button", "Timescan")
        RButton_Extras_Settings.ButtonText = LngObj.GetText("extras_settings_button", "Settings")

        SetRibbonButtonTooltip(RButton_Extras_Bookmode, LngObj.GetText("extras_bookmode_tt", "extras_bookmode_tt"), "extras_bookmode_tt")
        SetRibbonButtonTooltip(RButton_Extras_Multiscan, LngObj.GetText("extras_multiscan_tt", "extras_multiscan_tt"), "extras_multiscan_tt")
        SetRibbonButtonTooltip(RButton_Extras_Timescan, LngObj.GetText("extras_timescan_tt", "extras_timescan_tt"), "extras_timescan_tt")
        SetRibbonButtonTooltip(RButton_Extras_Settings, LngObj.GetText("extras_settings_tt", "extras_settings_tt"), "extras_settings_tt")

        ' The size-calibration button is handled like the track bars: a helper with title and text
        ' goes into Tag, and the tooltip itself is set directly on ToolTip1.
        Dim RibbonTooltipHelpderSizeCalib As New RibbonToolTipHelper
        RibbonTooltipHelpderSizeCalib.strTitle = LngObj.GetText("sceye_sizecalibration_title_tt", "Size calibration")
        RibbonTooltipHelpderSizeCalib.strText = LngObj.GetText("sceye_sizecalibration_tt", "size calibration")
        RibbonTooltipHelpderSizeCalib.ParentObject = Btn_Sceye_SizeCalibration
        Btn_Sceye_SizeCalibration.Tag = RibbonTooltipHelpderSizeCalib
        ToolTip1.SetToolTip(Btn_Sceye_SizeCalibration, LngObj.GetText("sceye_sizecalibration_tt", "SizeCalibration"))

    End Sub



    ''' <summary>
    ''' Maps iState and a ToggleButton value to button states. For the on/off buttons, iState 1
    ''' means Activated and any other value means NotActivated. The colour-mode cases ignore iState,
    ''' and the light button takes iState unchanged.
    ''' </summary>
    Public Sub SetToggleState(ByVal iState As Integer, ByVal aToggleButton As ToggleButton)
        Select Case aToggleButton
            Case ToggleButton.ButtonAutoScan
                If (iState = 1) Then
                    ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                Else
                    ' Switching AutoScan off forces AutoGroup to Disabled, whatever state it had.
                    ' Switching AutoScan on does not touch AutoGroup, so a Disabled AutoGroup
                    ' stays Disabled until the ButtonAutoGroup case runs.
                    ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                    ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
                End If
            Case ToggleButton.ButtonAutoGroup
                If (iState = 1) Then
                    ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                Else
                    ' Turning AutoGroup off gives NotActivated only while AutoScan is Activated,
                    ' and Disabled otherwise. For example, with AutoScan NotActivated,
                    ' SetToggleState(0, ButtonAutoGroup) leaves AutoGroup Disabled.
                    If ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated Then
                        ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                    Else
                        ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
                    End If
                End If
            Case ToggleButton.ButtonAutoSave
                If (iState = 1) Then
                    ARTButton_Sceye_AutoSave.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                Else
                    ARTButton_Sceye_AutoSave.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                End If
            Case ToggleButton.ButtonAutoCrop
                If (iState = 1) Then
                    ARTButton_Sceye_AutoCrop.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                Else
                    ARTButton_Sceye_AutoCrop.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                End If
            ' The colour modes act as a group of three: whichever case runs sets its own button to
            ' Activated and the other two to NotActivated, so exactly one is active after each
            ' such call.
            Case ToggleButton.ButtonColormodeColor
                ARTButton_Sceye_Colormode_Color.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                ARTButton_Sceye_Colormode_Grayscale.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ARTButton_Sceye_Colormode_BlackWhite.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
            Case ToggleButton.ButtonColormodeGrayscale
                ARTButton_Sceye_Colormode_Color.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ARTButton_Sceye_Colormode_Grayscale.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                ARTButton_Sceye_Colormode_BlackWhite.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
            Case ToggleButton.ButtonColormodeBlackWhite
                ARTButton_Sceye_Colormode_Color.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ARTButton_Sceye_Colormode_Grayscale.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ARTButton_Sceye_Colormode_BlackWhite.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
            Case ToggleButton.ButtonLight
                ' iState is assigned straight to ButtonState without any mapping, so the caller
                ' has to pass a value the multi-state button accepts. Values above 1 are not
                ' folded into Activated.
                ARTButton_Sceye_Light.ButtonState = iState
            Case ToggleButton.ButtonLaser
                If (iState = 1) Then
                    ARTButton_Sceye_Laser.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated
                Else
                    ARTButton_Sceye_Laser.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                End If
            Case ToggleButton.ButtonBrightnessAuto
                If (iState = 1) Then
                Else
                End If
        End Select
    End Sub


End Class
