' Applies a color theme to the ribbon's tabs, buttons and labels, switches the Pages tab between
' an editing layout and a reduced one, paints image-plus-text faces onto buttons, and turns
' control events into the ribbon's own events keyed by identifier enums. SetColors stores the tab
' colors in the m_Panel fields and then calls ShowPanel, so the current tab is repainted with
' them. TogglePagesTab records the edit state in m_bEditTabState and collapses or restores the
' postprocessing columns before switching tab. Handlers forward clicks, toggle states, trackbar
' values and combo indices through ButtonClicked, ButtonToggleStateChanged,
' MultiButtonToggleStateChanged, TrackBarValueChanged and ComboBoxSelectionChanged. Color-mode
' clicks are gated by m_bDisableColorModeClicks, which DisableColorModeClicksAndResolutionChanges
' sets.
Partial Class MyAutoscanRibbon
    Inherits System.Windows.Forms.UserControl

#Region "Coloring"


    Public Sub SetColors(aBackground As Color, aActiveTab As Color, aInactiveTab As Color, aInfoLineColor As Color, aButtonToggleColor As Color, aActiveTabForeColor As Color, aInActiveTabForeColor As Color, aDisabledTabForeColor As Color, aLabelLineForecolor As Color)
        'Run through all elements and set the corresponding colors...

        'set background color of MainTLP ... everything else is DockStyle.Fill
        MainTLP.BackColor = aBackground

        'Set Active and Inactive Tab colors for global references (neeeded to switch between tabs)
        m_PanelActiveColor = aActiveTab
        m_PanelInactiveColor = aInactiveTab
        m_PanelActiveForeColor = aActiveTabForeColor
        m_PanelDisabledForeColor = aDisabledTabForeColor
        ' All five m_Panel color fields must be assigned before the ShowPanel call below, because
        ' that call is what repaints the current tab's foreground with them; moving it above these
        ' lines would show the previous colors.
        m_PanelInactiveForeColor = aInActiveTabForeColor

        'To set foreground colors correctly, call the show method to emulate clicks.
        'In this case, click the button on the already opened Docs tab
        ShowPanel(m_CurrentTab, True)

        'Set infoline color
        SetPanelTitleColor(aInfoLineColor)

        'First set all local controls:
        'ToggleButtons
        RButton_Docs_Rename.ButtonToggleColor = aButtonToggleColor
        ' The four Docs action buttons share aButtonToggleColor; the Trashbox button gets the same
        ' value a few lines further down.
        RButton_Docs_Split.ButtonToggleColor = aButtonToggleColor
        RButton_Docs_Merge.ButtonToggleColor = aButtonToggleColor
        RButton_Docs_Delete.ButtonToggleColor = aButtonToggleColor
        ' The Sceye brightness buttons are plain buttons, so they take the active tab color as
        ' BackColor rather than a toggle color.
        Btn_Sceye_BrightnessAuto.BackColor = aActiveTab
        Btn_Sceye_BrightnessPlus.BackColor = aActiveTab
        Btn_Sceye_Brightness_Minus.BackColor = aActiveTab

        'Trashbox (speical!)
        RButton_Docs_Trashbox.ButtonToggleColor = aButtonToggleColor

        'set TLP's background color to emulate border color (2px!)
        TLP_Docs.BackColor = aActiveTab
        TLP_Sceye.BackColor = aActiveTab
        TLP_Pages.BackColor = aActiveTab

        'ARTButtons and AutoScanRibonToggleButtonMulti (requireds SetToggleButtonImageAndColorsMulti)
        'First, set the Ribbon Buttons BackColor to emulate border
        'And set the properties of the arttoggle buttons
        RButton_Docs_Rename.DefaultColor = aActiveTab
        ' DefaultColor (active tab) and MouseDownColor (background) give each Docs ribbon button
        ' its resting and pressed color; Trashbox is included here even though its toggle color
        ' was set separately.
        RButton_Docs_Split.DefaultColor = aActiveTab
        RButton_Docs_Merge.DefaultColor = aActiveTab
        RButton_Docs_Delete.DefaultColor = aActiveTab
        RButton_Docs_Trashbox.DefaultColor = aActiveTab

        RButton_Docs_Rename.MouseDownColor = aBackground
        RButton_Docs_Split.MouseDownColor = aBackground
        RButton_Docs_Merge.MouseDownColor = aBackground
        RButton_Docs_Delete.MouseDownColor = aBackground
        RButton_Docs_Trashbox.MouseDownColor = aBackground

        'Multiscan ribbon buttons
        RButton_Extras_Bookmode.MouseDownColor = aBackground
        RButton_Extras_Multiscan.MouseDownColor = aBackground
        RButton_Extras_Timescan.MouseDownColor = aBackground

        ' Unlike the Docs buttons, the Extras mode buttons use the inactive tab color as their
        ' toggle color instead of aButtonToggleColor.
        RButton_Extras_Bookmode.DefaultColor = aActiveTab
        RButton_Extras_Multiscan.DefaultColor = aActiveTab
        RButton_Extras_Timescan.DefaultColor = aActiveTab
        RButton_Extras_Bookmode.ButtonToggleColor = aInactiveTab
        RButton_Extras_Multiscan.ButtonToggleColor = aInactiveTab
        RButton_Extras_Timescan.ButtonToggleColor = aInactiveTab

        'Resize RI
        RButton_Docs_Rename.Button1.Size = New Size(48, 48)
        ' Dock None together with Anchor None keeps docking or anchoring from resizing the inner
        ' Button1, so the 48 by 48 size set just before stays as given.
        RButton_Docs_Rename.Button1.Dock = DockStyle.None
        RButton_Docs_Rename.Button1.Anchor = AnchorStyles.None
        RButton_Docs_Split.Button1.Size = New Size(48, 48)
        RButton_Docs_Split.Button1.Dock = DockStyle.None
        RButton_Docs_Split.Button1.Anchor = AnchorStyles.None
        RButton_Docs_Merge.Button1.Size = New Size(48, 48)
        RButton_Docs_Merge.Button1.Dock = DockStyle.None
        RButton_Docs_Merge.Button1.Anchor = AnchorStyles.None
        RButton_Docs_Delete.Button1.Size = New Size(48, 48)
        RButton_Docs_Delete.Button1.Dock = DockStyle.None
        RButton_Docs_Delete.Button1.Anchor = AnchorStyles.None
        RButton_Pages_ShowPages.Button1.Size = New Size(48, 48)
        RButton_Pages_ShowPages.Button1.Dock = DockStyle.None
        RButton_Pages_ShowPages.Button1.Anchor = AnchorStyles.None

        ' ShowPages and Settings follow the same scheme as the Docs buttons: active tab color at
        ' rest, background when pressed, aButtonToggleColor when toggled.
        RButton_Pages_ShowPages.MouseDownColor = aBackground
        RButton_Pages_ShowPages.DefaultColor = aActiveTab
        RButton_Pages_ShowPages.ButtonToggleColor = aButtonToggleColor

        RButton_Extras_Settings.DefaultColor = aActiveTab
        RButton_Extras_Settings.ButtonToggleColor = aButtonToggleColor
        RButton_Extras_Settings.MouseDownColor = aBackground

        'Pages specials
        Btn_Pages_RotateLeft.BackColor = aActiveTab
        ' MouseDownBackColor is what a flat-style button shows while pressed, so using the
        ' background here mirrors the MouseDownColor given to the ribbon buttons.
        Btn_Pages_RotateLeft.FlatAppearance.MouseDownBackColor = aBackground
        Btn_Pages_RotateRight.BackColor = aActiveTab
        Btn_Pages_RotateRight.FlatAppearance.MouseDownBackColor = aBackground

        Btn_Pages_BorderRemoval_Minus.BackColor = aActiveTab
        Btn_Pages_BorderRemoval_Minus.FlatAppearance.MouseDownBackColor = aBackground
        Btn_Pages_BorderRemoval_Plus.BackColor = aActiveTab
        Btn_Pages_BorderRemoval_Plus.FlatAppearance.MouseDownBackColor = aBackground

        Btn_Pages_Brightness_Minus.BackColor = aActiveTab
        Btn_Pages_Brightness_Minus.FlatAppearance.MouseDownBackColor = aBackground
        Btn_Pages_Brightness_Plus.BackColor = aActiveTab
        Btn_Pages_Brightness_Plus.FlatAppearance.MouseDownBackColor = aBackground

        Btn_Pages_Saturation_Minus.BackColor = aActiveTab
        Btn_Pages_Saturation_Minus.FlatAppearance.MouseDownBackColor = aBackground
        Btn_Pages_Saturation_Plus.BackColor = aActiveTab
        Btn_Pages_Saturation_Plus.FlatAppearance.MouseDownBackColor = aBackground

        Btn_Pages_BorderRemovalSettings.BackColor = aActiveTab
        Btn_Pages_BorderRemovalSettings.FlatAppearance.MouseDownBackColor = aBackground

        Btn_Pages_PostProcessingSettings.BackColor = aActiveTab
        Btn_Pages_PostProcessingSettings.FlatAppearance.MouseDownBackColor = aBackground


        'Autoname textbox
        TBox_Sceye_Autoname.BackColor = aActiveTab
        ' Centered text, a single-line border and the inactive tab fore color make the autoname
        ' box sit visually on the active-tab-colored background set just above.
        TBox_Sceye_Autoname.TextAlign = HorizontalAlignment.Center
        TBox_Sceye_Autoname.BorderStyle = BorderStyle.FixedSingle
        TBox_Sceye_Autoname.ForeColor = aInActiveTabForeColor

        'Sceye tab label line color
        Label_AutoModes.ForeColor = aLabelLineForecolor
        Label_ScanSettings.ForeColor = aLabelLineForecolor
        Label_Sceye_Brightness.ForeColor = aLabelLineForecolor
        Label_Sceye_SizeCalibration.ForeColor = aLabelLineForecolor
        Label_DeviceSettings.ForeColor = aLabelLineForecolor


        ' Arguments reach the helper by position, so each toggle button's active color becomes the
        ' ribbon background and its resting back color becomes the active tab color.
        SetToggleButtonImageAndColors(ARTButton_Sceye_AutoScan, My.Resources.autoscan_32, aBackground, aActiveTab, m_RibbonFont)
        SetToggleButtonImageAndColors(ARTButton_Sceye_AutoGroup, My.Resources.autogroup_32, aBackground, aActiveTab, m_RibbonFont)
        SetToggleButtonImageAndColors(ARTButton_Sceye_AutoSave, My.Resources.autosave_32, aBackground, aActiveTab, m_RibbonFont)
        SetToggleButtonImageAndColors(ARTButton_Sceye_AutoCrop, My.Resources.autocrop_32, aBackground, aActiveTab, m_RibbonFont)

        ' The three color-mode buttons get the same scheme; which of them appears selected is set
        ' through SetToggleState in their click handlers, not here.
        SetToggleButtonImageAndColors(ARTButton_Sceye_Colormode_Color, My.Resources.color_32, aBackground, aActiveTab, m_RibbonFont)
        SetToggleButtonImageAndColors(ARTButton_Sceye_Colormode_Grayscale, My.Resources.grey_32, aBackground, aActiveTab, m_RibbonFont)
        SetToggleButtonImageAndColors(ARTButton_Sceye_Colormode_BlackWhite, My.Resources.blackwhite_32, aBackground, aActiveTab, m_RibbonFont)

        'lights uses toggle button multi...
        SetToggleButtonImageAndColorsMulti(ARTButton_Sceye_Light, My.Resources.light_32, aBackground, aActiveTab, m_RibbonFont)
        '... and laster the same as the others
        SetToggleButtonImageAndColors(ARTButton_Sceye_Laser, My.Resources.laser_32, aBackground, aActiveTab, m_RibbonFont)

        'Pages tab
        SetToggleButtonImageAndColors(ARTButton_Pages_Cut, My.Resources.cut_32, aBackground, aActiveTab, m_RibbonFont)
        SetToggleButtonImageAndColors(ARTButton_Pages_Copy, My.Resources.copy_32, aBackground, aActiveTab, m_RibbonFont)
        SetToggleButtonImageAndColors(ARTButton_Pages_Paste, My.Resources.paste_32, aBackground, aActiveTab, m_RibbonFont)
        ' Cut, copy and paste also get ToggleButtonDownColor, a property the helper does not
        ' touch, set to the background.
        ARTButton_Pages_Cut.ToggleButtonDownColor = aBackground
        ARTButton_Pages_Copy.ToggleButtonDownColor = aBackground
        ARTButton_Pages_Paste.ToggleButtonDownColor = aBackground

        'Extras tab
        'We dont have any Art buttons here
    End Sub

    'sets toggle button image, colors and ... Font (!)
    Private Sub SetToggleButtonImageAndColorsMulti(ByRef aButton As AutoScanRibbonToggleButtonMulti, aImage As Image, aActiveColor As Color, aDefaultColor As Color, aFont As Font)
        'Set properties for toggle button
        aButton.ToggleButtonImage = aImage
        ' The hover color is a fixed literal, identical in both helpers, so it does not follow the
        ' theme passed to SetColors.
        aButton.ToggleButtonHoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        aButton.ToggleButtonActiveColor = aActiveColor
        aButton.ToggleButtonBackColor = aDefaultColor
        aButton.ToggleButtonFont = aFont
    End Sub

    ''' <summary>
    ''' Twin of the Multi helper for the two-state button type: the same five properties and the
    ''' same fixed hover color, only the parameter type differs.
    ''' </summary>
    Private Sub SetToggleButtonImageAndColors(ByRef aButton As AutoScanRibbonToggleButton, aImage As Image, aActiveColor As Color, aDefaultColor As Color, aFont As Font)
        'Set properties for toggle button
        aButton.ToggleButtonImage = aImage
        aButton.ToggleButtonHoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        aButton.ToggleButtonActiveColor = aActiveColor
        aButton.ToggleButtonBackColor = aDefaultColor
        aButton.ToggleButtonFont = aFont
    End Sub

#End Region

#Region "ButtonClickEvents"
    ''' <summary>
    ''' Each of these private subs maps one edit action to its ButtonIdentifier and raises
    ''' ButtonClicked; the action is chosen purely by which sub is invoked.
    ''' </summary>
    Private Sub Ribbon_Button_Rotate90Left_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonEditRotate90Left)
    End Sub

    Private Sub Ribbon_Button_Rotate90Right_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonEditRotate90Right)
    End Sub

    Private Sub Ribbon_Button_Saturation_Decrement_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonEditSaturationDecrement)
    End Sub

    Private Sub Ribbon_Button_Saturation_Increment_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonEditSaturationIncrement)
    End Sub

    Private Sub Ribbon_Button_Gamma_Decrement_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonEditGammaDecrement)
    End Sub

    Private Sub Ribbon_Button_Gamma_Increment_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonEditGammaIncrement)
    End Sub

    Private Sub Ribbon_Button_BorderRemovalDecrement_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonEditBorderRemovalDecrement)
    End Sub

    Private Sub Ribbon_Button_BorderRemovalIncrement_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonEditBorderRemovalIncrement)
    End Sub

    Private Sub Ribbon_Button_BorderRemovalReset_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonEditBorderRemovalReset)
    End Sub

#End Region

#Region "ReadOnly and Editing modes"

    'Disables Editing buttons and the pages postprocessing tab (activate: False)
    Public Sub TogglePagesTab(bEnabled As Boolean, aSwitchToTab As AutoscanRibbonTab)
        ' With NoChange the whole call does nothing: bEnabled is ignored and m_bEditTabState keeps
        ' its old value. Any other tab value stores the state, rebuilds the Pages layout and then
        ' shows that tab.
        If aSwitchToTab <> AutoscanRibbonTab.NoChange Then
            m_bEditTabState = bEnabled

            'Always try to work around the designer and TLP issues - FFS!
            Dim iWidth1 As Integer
            Dim iWidth2 As Integer
            Dim iWidth3 As Integer
            Dim iMaxWidth As Integer

            'Edit mode disabled, so we need to disable the posprocessing labels and buttons
            If bEnabled = False Then
                'Remove the post processing group from the screen
                'Resize post label width to 0 AND post settings group
                TLP_Pages.ColumnStyles(2).Width = 0
                ' Only the Width values change, not the SizeType, so 0 and 100 are read in
                ' whatever unit these two columns already use.
                TLP_Pages.ColumnStyles(3).Width = 100

                Label_Pages_PostProcessing.Visible = False
                Btn_Pages_PostProcessingSettings.Visible = False

                ' Columns 0 to 2 collapse and column 3 becomes a 100 percent filler that takes the
                ' remaining width; the else branch reverses this by setting column 3 back to
                ' Absolute with width 0.
                TLP_Pages_PostProcessing.ColumnStyles(0).Width = 0
                TLP_Pages_PostProcessing.ColumnStyles(1).Width = 0
                TLP_Pages_PostProcessing.ColumnStyles(2).Width = 0
                TLP_Pages_PostProcessing.ColumnStyles(3).SizeType = SizeType.Percent
                TLP_Pages_PostProcessing.ColumnStyles(3).Width = 100

                'set visibility to false
                Btn_Pages_Brightness_Minus.Visible = False
                ' Hiding the controls as well as zeroing their columns means they can't be clicked
                ' or focused while the group is collapsed.
                Btn_Pages_Brightness_Plus.Visible = False
                TBar_Pages_Brightness.Visible = False

                Btn_Pages_Saturation_Minus.Visible = False
                Btn_Pages_Saturation_Plus.Visible = False
                TBar_Pages_Saturation.Visible = False
            Else
                'Add postprocessing tab to the main TLP (width 300)
                'Restore post label width AND post settings group
                TLP_Pages.ColumnStyles(2).Width = 300
                ' These 300 values are the ones the disabled branch overwrites, so a layout change
                ' in the designer has to be repeated here for the enabled state to match it.
                TLP_Pages.ColumnStyles(3).Width = 300

                Label_Pages_PostProcessing.Visible = True
                Btn_Pages_PostProcessingSettings.Visible = False

                ' Widths 50, 100 and 50 restore the three visible inner columns; switching column
                ' 3 to Absolute with width 0 removes the filler added when editing is disabled.
                TLP_Pages_PostProcessing.ColumnStyles(0).Width = 50
                TLP_Pages_PostProcessing.ColumnStyles(1).Width = 100
                TLP_Pages_PostProcessing.ColumnStyles(2).Width = 50
                TLP_Pages_PostProcessing.ColumnStyles(3).SizeType = SizeType.Absolute
                TLP_Pages_PostProcessing.ColumnStyles(3).Width = 0

                'set visibility to true
                Btn_Pages_Brightness_Minus.Visible = True
                Btn_Pages_Brightness_Plus.Visible = True
                TBar_Pages_Brightness.Visible = True

                Btn_Pages_Saturation_Minus.Visible = True
                Btn_Pages_Saturation_Plus.Visible = True
                TBar_Pages_Saturation.Visible = True
            End If
        End If

        ' Same condition as at the top, so a NoChange call leaves the current tab in place;
        ' otherwise the switch happens after the column widths are final.
        If aSwitchToTab <> AutoscanRibbonTab.NoChange Then ShowPanel(aSwitchToTab, False)

    End Sub


#End Region

#Region "Button_customization"

    ''' <summary>
    ''' Renders aImage at its native size in the top-left corner and strButtonText in the area to
    ''' its right into a bitmap the size of the button, then makes that bitmap the button's
    ''' BackgroundImage. Example: a 120 by 48 button with a 32 by 32 icon gets its text in the
    ''' rectangle starting at x 32, 88 wide and 48 high, left aligned and vertically centered.
    ''' </summary>
    Public Sub CustomizeButton(ByRef aButton As System.Windows.Forms.Button, ByRef aImage As System.Drawing.Image, strButtonText As String, ByRef aFont As System.Drawing.Font, aBackColor As Color, aForeColor As Brush)
        ' A 32-bit ARGB bitmap cleared to transparent lets the button's BackColor show through
        ' wherever neither image nor text is drawn.
        Using tmpBitmap As System.Drawing.Bitmap = New System.Drawing.Bitmap(aButton.Width, aButton.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Using g = System.Drawing.Graphics.FromImage(tmpBitmap)
                'set default properties
                g.Clear(Color.Transparent)
                ' Text is rendered without antialiasing, so each text pixel is either fully drawn
                ' or left transparent.
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
                'draw image
                g.DrawImage(aImage, New Rectangle(0, 0, aImage.Width, aImage.Height), New Rectangle(0, 0, aImage.Width, aImage.Height), GraphicsUnit.Pixel)

                ' The previous background bitmap is disposed before replacement, so repeated calls
                ' don't keep old bitmaps alive; any other holder of that same image would be left
                ' with a disposed object.
                If IsNothing(aButton.BackgroundImage) Then
                Else
                    aButton.BackgroundImage.Dispose()
                    aButton.BackgroundImage = Nothing
                End If

                Dim stringFormat = New StringFormat()
                stringFormat.Alignment = StringAlignment.Near
                stringFormat.LineAlignment = StringAlignment.Center

                ' aForeColor is a Brush supplied by the caller, not a Color, and it is not
                ' disposed here, so the caller keeps ownership of it.
                g.DrawString(strButtonText, aFont, aForeColor, New Rectangle(aImage.Width, 0, aButton.Width - aImage.Width, aButton.Height), stringFormat)

                ' Clearing Text stops the button from drawing its own label on top of the one
                ' painted into the bitmap.
                aButton.Text = ""
                ' A clone is assigned because tmpBitmap is disposed when its Using block ends; the
                ' button then owns the clone, which the next call to this method disposes.
                aButton.BackgroundImage = CType(tmpBitmap.Clone(), Image)
            End Using
        End Using
    End Sub


#End Region

#Region "TabSceye"

    ''' <summary>
    ''' Sceye toggle handlers pass the new state straight through, pairing each control with its
    ''' ButtonIdentifier.
    ''' </summary>
    Private Sub ARTButton_AutoScan_ToggleButtonClick(bActivated As Boolean) Handles ARTButton_Sceye_AutoScan.ToggleButtonClick
        RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonAutoScan, bActivated)
    End Sub

    Private Sub ARTButton_Sceye_AutoGroup_ToggleButtonClick(bActivated As Boolean) Handles ARTButton_Sceye_AutoGroup.ToggleButtonClick
        RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonAutoGroup, bActivated)
    End Sub

    Private Sub ARTButton_Sceye_AutoSave_ToggleButtonClick(bActivated As Boolean) Handles ARTButton_Sceye_AutoSave.ToggleButtonClick
        RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonAutoSave, bActivated)
    End Sub

    Private Sub ARTButton_Sceye_AutoCrop_ToggleButtonClick(bActivated As Boolean) Handles ARTButton_Sceye_AutoCrop.ToggleButtonClick
        RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonSceyeAutoCrop, bActivated)
    End Sub

    Private Sub ARTButton_Sceye_AutoName_ToggleButtonClick(bActivated As Boolean)
        RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonSceyeAutoName, bActivated)
    End Sub

    ''' <summary>
    ''' The color-mode buttons act as a group: bActivated is ignored, SetToggleState receives the
    ''' clicked button with state 1, and True is always raised, so clicking the mode that is already
    ''' active still reports it.
    ''' </summary>
    Private Sub ARTButton_Sceye_Colormode_Color_ToggleButtonClick(bActivated As Boolean) Handles ARTButton_Sceye_Colormode_Color.ToggleButtonClick
        If m_bDisableColorModeClicks = False Then
            SetToggleState(1, ToggleButton.ButtonColormodeColor)
            RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonSceyeColormodeColor, True)
        End If
    End Sub

    Private Sub ARTButton_Sceye_Colormode_Grayscale_ToggleButtonClick(bActivated As Boolean) Handles ARTButton_Sceye_Colormode_Grayscale.ToggleButtonClick
        If m_bDisableColorModeClicks = False Then
            SetToggleState(1, ToggleButton.ButtonColormodeGrayscale)
            RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonSceyeColormodeGrayscale, True)
        End If
    End Sub

    Private Sub ARTButton_Sceye_Colormode_BlackWhite_ToggleButtonClick(bActivated As Boolean) Handles ARTButton_Sceye_Colormode_BlackWhite.ToggleButtonClick
        If m_bDisableColorModeClicks = False Then
            SetToggleState(1, ToggleButton.ButtonColormodeBlackWhite)
            RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonSceyeColormodeBlackWhite, True)
        End If
    End Sub

    ''' <summary>
    ''' Sets the flag the three color-mode handlers check, so from then on their clicks raise
    ''' nothing. NoInteractionMode on the buttons and disabling the resolution combo box also block
    ''' input at the control level.
    ''' </summary>
    Public Sub DisableColorModeClicksAndResolutionChanges()
        m_bDisableColorModeClicks = True

        'Disable all color mode buttons (nointeraction = true; disaable stuff)
        ARTButton_Sceye_Colormode_Color.NoInteractionMode = True
        ARTButton_Sceye_Colormode_Grayscale.NoInteractionMode = True
        ARTButton_Sceye_Colormode_BlackWhite.NoInteractionMode = True

        'Disable resolution combobox
        CBox_Sceye_Resolution.Enabled = False

    End Sub

    Private Sub ARTButton_Sceye_Laser_ToggleButtonClick(bActivated As Boolean) Handles ARTButton_Sceye_Laser.ToggleButtonClick
        RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonSceyeLaser, bActivated)
    End Sub

    ''' <summary>
    ''' The light button is the multi-state kind, so it reports an integer state through
    ''' MultiButtonToggleStateChanged instead of a Boolean.
    ''' </summary>
    Private Sub ARTButton_Sceye_Light_ToggleButtonClick(iToggleState As Integer) Handles ARTButton_Sceye_Light.ToggleButtonClick
        RaiseEvent MultiButtonToggleStateChanged(ButtonIdentifier.ButtonSceyeLight, iToggleState)
    End Sub

#End Region

#Region "Docs"


#End Region

#Region "Pages"


    ''' <summary>
    ''' Setting TrackBar.Value in code does not raise Scroll, the event the brightness trackbar
    ''' handler listens to, so the change is reported here explicitly. Math.Max keeps the value at
    ''' or above Minimum, since an out-of-range Value throws; at Minimum a click still raises the
    ''' event with the unchanged value.
    ''' </summary>
    Private Sub Btn_Pages_Brightness_Minus_Click(sender As Object, e As EventArgs) Handles Btn_Pages_Brightness_Minus.Click
        TBar_Pages_Brightness.Value = Math.Max(TBar_Pages_Brightness.Minimum, TBar_Pages_Brightness.Value - 1)
        RaiseEvent TrackBarValueChanged(TrackbarIdentifier.Brightness, TBar_Pages_Brightness.Value)
    End Sub

    ''' <summary>
    ''' Mirror of the minus handler, clamped at Maximum; for example, Value 10 with Maximum 10 stays
    ''' 10 and is reported again.
    ''' </summary>
    Private Sub Btn_Pages_Brightness_Plus_Click(sender As Object, e As EventArgs) Handles Btn_Pages_Brightness_Plus.Click
        TBar_Pages_Brightness.Value = Math.Min(TBar_Pages_Brightness.Maximum, TBar_Pages_Brightness.Value + 1)
        RaiseEvent TrackBarValueChanged(TrackbarIdentifier.Brightness, TBar_Pages_Brightness.Value)
    End Sub

    ''' <summary>
    ''' Same clamp-and-report pattern as brightness, applied to the saturation trackbar.
    ''' </summary>
    Private Sub Btn_Pages_Saturation_Minus_Click(sender As Object, e As EventArgs) Handles Btn_Pages_Saturation_Minus.Click
        TBar_Pages_Saturation.Value = Math.Max(TBar_Pages_Saturation.Minimum, TBar_Pages_Saturation.Value - 1)
        RaiseEvent TrackBarValueChanged(TrackbarIdentifier.Saturation, TBar_Pages_Saturation.Value)
    End Sub

    Private Sub Btn_Pages_Saturation_Plus_Click(sender As Object, e As EventArgs) Handles Btn_Pages_Saturation_Plus.Click
        TBar_Pages_Saturation.Value = Math.Min(TBar_Pages_Saturation.Maximum, TBar_Pages_Saturation.Value + 1)
        RaiseEvent TrackBarValueChanged(TrackbarIdentifier.Saturation, TBar_Pages_Saturation.Value)
    End Sub


#End Region

#Region "Extras"

#End Region

#Region "Trackbars"

    ''' <summary>
    ''' Thumbnail size listens to ValueChanged, which also fires for changes made in code, while the
    ''' other trackbars listen to Scroll, which fires only when the user moves the slider.
    ''' </summary>
    Private Sub TBar_Docs_ThumbnailSize_ValueChanged(sender As Object, e As EventArgs) Handles TBar_Docs_ThumbnailSize.ValueChanged
        RaiseEvent TrackBarValueChanged(TrackbarIdentifier.ThumbnailSize, TBar_Docs_ThumbnailSize.Value)
    End Sub

    Private Sub TBar_Pages_Brightness_Scroll(sender As Object, e As EventArgs) Handles TBar_Pages_Brightness.Scroll
        RaiseEvent TrackBarValueChanged(TrackbarIdentifier.Brightness, TBar_Pages_Brightness.Value)
    End Sub

    Private Sub TBar_Pages_Saturation_Scroll(sender As Object, e As EventArgs) Handles TBar_Pages_Saturation.Scroll
        RaiseEvent TrackBarValueChanged(TrackbarIdentifier.Saturation, TBar_Pages_Saturation.Value)
    End Sub

    ''' <summary>
    ''' Border removal is also changed by the step buttons further down; they report on their own
    ''' because setting Value there does not raise Scroll.
    ''' </summary>
    Private Sub TBar_Pages_BorderRemoval_Scroll(sender As Object, e As EventArgs) Handles TBar_Pages_BorderRemoval.Scroll
        RaiseEvent TrackBarValueChanged(TrackbarIdentifier.BorderRemoval, TBar_Pages_BorderRemoval.Value)
    End Sub

#End Region

#Region "Trackbar buttons"

    'Doing the border removal modifications...
    'Trackbar value changed events react on all kinds of changes to the slider!
    Private Sub Btn_Pages_BorderRemoval_Minus_Click(sender As Object, e As EventArgs) Handles Btn_Pages_BorderRemoval_Minus.Click
        ' Steps by 5 and clamps at 0; for example, Value 12 gives 7 and Value 3 gives 0.
        TBar_Pages_BorderRemoval.Value = Math.Max(0, TBar_Pages_BorderRemoval.Value - 5)
        RaiseEvent TrackBarValueChanged(TrackbarIdentifier.BorderRemoval, TBar_Pages_BorderRemoval.Value)
    End Sub

    Private Sub Btn_Pages_BorderRemoval_Plus_Click(sender As Object, e As EventArgs) Handles Btn_Pages_BorderRemoval_Plus.Click
        ' Clamped at Maximum; with Maximum 100, Value 97 gives 100 rather than 102, which the
        ' TrackBar would reject.
        TBar_Pages_BorderRemoval.Value = Math.Min(TBar_Pages_BorderRemoval.Maximum, TBar_Pages_BorderRemoval.Value + 5)
        RaiseEvent TrackBarValueChanged(TrackbarIdentifier.BorderRemoval, TBar_Pages_BorderRemoval.Value)
    End Sub

    Private Sub Btn_Pages_RotateLeft_Click(sender As Object, e As EventArgs) Handles Btn_Pages_RotateLeft.Click
        ' The comparison is exact equality, so only Alt on its own selects the Rotate1 identifier;
        ' no modifier, or Alt combined with Shift or Ctrl, falls through to the 90-degree one. The
        ' right-rotate handler follows the same rule.
        If Control.ModifierKeys = Keys.Alt Then
            RaiseEvent ButtonClicked(ButtonIdentifier.ButtonEditRotate1Left)
        Else
            RaiseEvent ButtonClicked(ButtonIdentifier.ButtonEditRotate90Left)
        End If
    End Sub
    Private Sub Btn_Pages_RotateRight_Click(sender As Object, e As EventArgs) Handles Btn_Pages_RotateRight.Click
        If Control.ModifierKeys = Keys.Alt Then
            RaiseEvent ButtonClicked(ButtonIdentifier.ButtonEditRotate1Right)
        Else
            RaiseEvent ButtonClicked(ButtonIdentifier.ButtonEditRotate90Right)
        End If
    End Sub


#End Region

#Region "Combined comments"

    ''' <summary>
    ''' bControlKey is ignored, so a click with or without Control raises the same identifier; the
    ''' same holds for Split and Delete.
    ''' </summary>
    Private Sub RButton_Docs_Merge_ButtonClicked(bControlKey As Boolean) Handles RButton_Docs_Merge.ButtonClicked
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonDocumentMerge)
    End Sub

    Private Sub RButton_Docs_Split_ButtonClicked(bControlKey As Boolean) Handles RButton_Docs_Split.ButtonClicked
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonDocumentSplit)
    End Sub

    Private Sub RButton_Docs_Delete_ButtonClicked(bControlKey As Boolean) Handles RButton_Docs_Delete.ButtonClicked
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonDeleteDocuments)
    End Sub

#End Region

    ''' <summary>
    ''' SelectedIndex is forwarded as is, so listeners can receive -1 when the selection is cleared.
    ''' </summary>
    Private Sub CBox_Sceye_Filter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBox_Sceye_Filter.SelectedIndexChanged
        RaiseEvent ComboBoxSelectionChanged(ComboBoxIdentifier.Filter, CBox_Sceye_Filter.SelectedIndex)
    End Sub

    ''' <summary>
    ''' This still fires for index changes made in code after the combo box is disabled, because
    ''' Enabled only blocks user input.
    ''' </summary>
    Private Sub CBox_Sceye_Resolution_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBox_Sceye_Resolution.SelectedIndexChanged
        RaiseEvent ComboBoxSelectionChanged(ComboBoxIdentifier.Resolution, CBox_Sceye_Resolution.SelectedIndex)
    End Sub


End Class
