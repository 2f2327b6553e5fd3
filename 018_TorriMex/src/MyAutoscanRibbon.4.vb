' Draws edge lines on the ribbon's panel backgrounds, switches the ribbon between its four tab
' pages, sets each page's column widths, and passes button clicks and toggles on to the host as
' events. ShowPanel gives the chosen page's row its height, recolors the tab labels, redraws the
' panel backgrounds through DoSetTableLayoutPanelBackground, and raises TabSwitched when the tab
' actually changed. ToggleTransferMode stores the TWAIN flag before the SetTLP_Layout methods read
' it to open or collapse a trailing column, then redraws the backgrounds for the new panel sizes.
' The resize timer triggers the same redraw once and then stops itself.
Imports System.Drawing.Imaging

Partial Public Class MyAutoscanRibbon
    Inherits System.Windows.Forms.UserControl


    ' ------------------------------------------------------------------------------------------------------------------------------

    ' ------------------------------------------------------------------------------------------------------------------------------

    Private Sub SetTableLayoutPanelBackground(ByRef aTableLayouPanel As TableLayoutPanel, ByVal iMode As Integer)
        ' mode=0: right border line
        ' mode=1: left border line
        ' mode=2: left and right border line

        aTableLayouPanel.SuspendLayout()

        ' Each call builds a new bitmap, so the previous one must be disposed first; otherwise
        ' every tab switch or resize would leave an undisposed GDI bitmap behind.
        If (aTableLayouPanel.BackgroundImage IsNot Nothing) Then
            aTableLayouPanel.BackgroundImage.Dispose()
            aTableLayouPanel.BackgroundImage = Nothing
        End If

        Dim iWidth As Integer = aTableLayouPanel.Width
        Dim iHeight As Integer = aTableLayouPanel.Height
        ' A panel squeezed to nothing by a narrow window gets no background: a bitmap needs a size.
        If iWidth < 1 OrElse iHeight < 1 Then
            ' The early return still has to call ResumeLayout to balance the SuspendLayout above;
            ' otherwise the panel would stay suspended.
            aTableLayouPanel.ResumeLayout()
            Return
        End If

        ' The bitmap is exactly the panel's current size, and ImageLayout.None draws it once at
        ' the top left without stretching or tiling, so the lines sit on the panel's edges only
        ' while its size is unchanged; that is why it is rebuilt after layout changes.
        aTableLayouPanel.BackgroundImage = New Bitmap(iWidth, iHeight, Imaging.PixelFormat.Format24bppRgb)

        aTableLayouPanel.BackgroundImageLayout = ImageLayout.None

        Dim aPen As New Pen(Brushes.Gray, 2)

        ' Lines are inset by this many pixels on every end. For a 200 x 130 panel in mode 0, the
        ' line runs at x = 197 from y = 3 to y = 127, and the 2 px pen covers roughly x 196 to
        ' 198.
        Dim iSkipBorder As Integer = 3 ' don't draw for the resizing border

        Using g As Graphics = Graphics.FromImage(aTableLayouPanel.BackgroundImage)

            ' The whole background is first filled with the active panel color, so only the gray
            ' lines differ from it.
            g.Clear(m_PanelActiveColor)

            ' Any mode other than 0 or 1 reaches the Else branch and gets both lines, so an
            ' out-of-range value behaves like mode 2.
            If (iMode = 0) Then

                g.DrawLine(aPen, New Point(iWidth - iSkipBorder, iSkipBorder), New Point(iWidth - iSkipBorder, iHeight - iSkipBorder))

            ElseIf (iMode = 1) Then

                g.DrawLine(aPen, New Point(iSkipBorder, iSkipBorder), New Point(iSkipBorder, iHeight - iSkipBorder))

            Else

                g.DrawLine(aPen, New Point(iSkipBorder, iSkipBorder), New Point(iSkipBorder, iHeight - iSkipBorder))
                g.DrawLine(aPen, New Point(iWidth - iSkipBorder, iSkipBorder), New Point(iWidth - iSkipBorder, iHeight - iSkipBorder))

            End If
        End Using

        ' The Graphics object is released by the Using block, but the pen was created outside it
        ' and must be disposed here.
        aPen.Dispose()

        aTableLayouPanel.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Rebuilds the backgrounds of a fixed set of panels: TLP_Pages_Rotate gets lines on both sides
    ''' and the rest get a right-hand line. It is called after tab switches, transfer-mode changes
    ''' and resize timer ticks, because a panel's size can change in each case.
    ''' </summary>
    Private Sub DoSetTableLayoutPanelBackground()

        SetTableLayoutPanelBackground(TableLayoutPanel2, 0)
        SetTableLayoutPanelBackground(TLP_ScanSettings, 0)
        SetTableLayoutPanelBackground(TLP_ScanSettings_Brightness, 0)

        SetTableLayoutPanelBackground(TLP_Docs_Edit, 0)
        SetTableLayoutPanelBackground(TLP_Docs_ThumbnailSize, 0)

        SetTableLayoutPanelBackground(TLP_Pages_Rotate, 2)
        SetTableLayoutPanelBackground(TLP_Pages_BorderRemoval, 0)
    End Sub

    ''' <summary>
    ''' Disabling the timer first turns each start of it into a single redraw rather than a
    ''' repeating one.
    ''' </summary>
    Private Sub m_tmrResize_Tick(sender As Object, e As EventArgs) Handles m_tmrResize.Tick

        If (m_tmrResize IsNot Nothing) Then
            m_tmrResize.Enabled = False

        End If

        DoSetTableLayoutPanelBackground()

    End Sub

    ''' <summary>
    ''' bForce re-applies the layout even when aNewTab is already current. aOldTab is captured
    ''' before m_CurrentTab is overwritten so that TabSwitched can report both tabs.
    ''' </summary>
    Private Sub ShowPanel(aNewTab As AutoscanRibbonTab, Optional bForce As Boolean = False)
        Dim aOldTab As AutoscanRibbonTab = m_CurrentTab

        If (bForce = False) Then
            If (aNewTab = m_CurrentTab) Then
                Exit Sub ' no change
            End If
        End If

        ' Both the control and MainTLP are suspended so the many row, color and visibility changes
        ' below cause a single layout pass at ResumeLayout.
        Me.SuspendLayout()
        Me.MainTLP.SuspendLayout()


        If (aNewTab = AutoscanRibbonTab.Sceye) Then
            m_CurrentTab = AutoscanRibbonTab.Sceye

            TLP_Docs.Margin = New Padding(0, 2, 0, 0)

            ' Rows 1 to 4 each hold one page. The selected page's row gets 130 px and the other
            ' three collapse to 0, so only one page takes up space.
            MainTLP.RowStyles(1).Height = 130
            MainTLP.RowStyles(2).Height = 0
            MainTLP.RowStyles(3).Height = 0
            MainTLP.RowStyles(4).Height = 0

            Label_Tab_Sceye.BackColor = m_PanelActiveColor
            Label_Tab_Docs.BackColor = m_PanelInactiveColor
            Label_Tab_Pages.BackColor = m_PanelInactiveColor
            Label_Tab_Extras.BackColor = m_PanelInactiveColor

            Label_Tab_Sceye.ForeColor = m_PanelActiveForeColor
            Label_Tab_Docs.ForeColor = m_PanelInactiveForeColor
            Label_Tab_Pages.ForeColor = m_PanelInactiveForeColor
            Label_Tab_Extras.ForeColor = m_PanelInactiveForeColor

            TLP_Docs.Visible = False
            TLP_Pages.Visible = False
            TLP_Sceye.Visible = True
            TLP_Extras.Visible = False

        ElseIf (aNewTab = AutoscanRibbonTab.Docs) Then
            ' Unlike the other branches, this one also refreshes the Docs buttons' colors each
            ' time the Docs page is shown.
            m_CurrentTab = AutoscanRibbonTab.Docs

            TLP_Docs.Margin = New Padding(0, 0, 0, 0)
            TLP_Docs.Padding = New Padding(0, 0, 0, 0)

            MainTLP.RowStyles(1).Height = 0
            MainTLP.RowStyles(2).Height = 130
            MainTLP.RowStyles(3).Height = 0
            MainTLP.RowStyles(4).Height = 0

            Label_Tab_Sceye.BackColor = m_PanelInactiveColor
            Label_Tab_Docs.BackColor = m_PanelActiveColor
            Label_Tab_Pages.BackColor = m_PanelInactiveColor
            Label_Tab_Extras.BackColor = m_PanelInactiveColor


            RButton_Docs_Rename.RefreshButtonColor()
            RButton_Docs_Split.RefreshButtonColor()
            RButton_Docs_Merge.RefreshButtonColor()
            RButton_Docs_Delete.RefreshButtonColor()

            Label_Tab_Sceye.ForeColor = m_PanelInactiveForeColor
            Label_Tab_Docs.ForeColor = m_PanelActiveForeColor
            Label_Tab_Extras.ForeColor = m_PanelInactiveForeColor

            TLP_Docs.Visible = True
            TLP_Pages.Visible = False
            TLP_Sceye.Visible = False
            TLP_Extras.Visible = False

            Label_Tab_Pages.ForeColor = m_PanelInactiveForeColor

        ElseIf (aNewTab = AutoscanRibbonTab.Pages) Then
            m_CurrentTab = AutoscanRibbonTab.Pages

            TLP_Pages.Margin = New Padding(0, 0, 0, 0)
            TLP_Pages.Padding = New Padding(0, 0, 0, 0)

            MainTLP.RowStyles(1).Height = 0
            MainTLP.RowStyles(2).Height = 0
            MainTLP.RowStyles(3).Height = 130
            MainTLP.RowStyles(4).Height = 0

            Label_Tab_Sceye.BackColor = m_PanelInactiveColor
            Label_Tab_Docs.BackColor = m_PanelInactiveColor
            Label_Tab_Pages.BackColor = m_PanelActiveColor
            Label_Tab_Extras.BackColor = m_PanelInactiveColor

            Label_Tab_Sceye.ForeColor = m_PanelInactiveForeColor
            Label_Tab_Docs.ForeColor = m_PanelInactiveForeColor
            Label_Tab_Pages.ForeColor = m_PanelActiveForeColor
            Label_Tab_Extras.ForeColor = m_PanelInactiveForeColor

            TLP_Docs.Visible = False
            TLP_Pages.Visible = True
            TLP_Sceye.Visible = False
            TLP_Extras.Visible = False


        ElseIf (aNewTab = AutoscanRibbonTab.Extras) Then
            m_CurrentTab = AutoscanRibbonTab.Extras


            MainTLP.RowStyles(1).Height = 0
            MainTLP.RowStyles(2).Height = 0
            MainTLP.RowStyles(3).Height = 0
            MainTLP.RowStyles(4).Height = 130

            Label_Tab_Sceye.BackColor = m_PanelInactiveColor
            Label_Tab_Docs.BackColor = m_PanelInactiveColor
            Label_Tab_Pages.BackColor = m_PanelInactiveColor
            Label_Tab_Extras.BackColor = m_PanelActiveColor

            Label_Tab_Sceye.ForeColor = m_PanelInactiveForeColor
            Label_Tab_Docs.ForeColor = m_PanelInactiveForeColor
            Label_Tab_Pages.ForeColor = m_PanelInactiveForeColor
            Label_Tab_Extras.ForeColor = m_PanelActiveForeColor

            ' The Extras page takes its label's active color so that the page and its tab label
            ' show the same color.
            TLP_Extras.BackColor = Label_Tab_Extras.BackColor

            TLP_Docs.Visible = False
            TLP_Pages.Visible = False
            TLP_Sceye.Visible = False
            TLP_Extras.Visible = True

        End If

        ' Runs for every branch, including a forced call on the tab that is already current, after
        ' visibility and row heights have been set.
        DoSetTableLayoutPanelBackground()

        Me.MainTLP.ResumeLayout()
        Me.ResumeLayout()

        ' A forced call on the same tab re-applies the layout without raising the event.
        If (aNewTab <> aOldTab) Then
            RaiseEvent TabSwitched(aOldTab, aNewTab)
        End If

    End Sub

    Private Sub Label_Tab_Start_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label_Tab_Sceye.Click

        ShowPanel(AutoscanRibbonTab.Sceye)


    End Sub

    Private Sub Label_Tab_Options_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label_Tab_Docs.Click

        ShowPanel(AutoscanRibbonTab.Docs)

    End Sub

    ''' <summary>
    ''' After switching to Pages, the post-processing layout is reset and the host is asked, slider
    ''' by slider, whether to show it. The host answers through the ByRef sResult argument of
    ''' QueryEasyGUI.
    ''' </summary>
    Private Sub Label_Tab_Edit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label_Tab_Pages.Click

        ShowPanel(AutoscanRibbonTab.Pages)

        ' These are the same widths that SetTLP_Layout_03 sets; they are reapplied on every click
        ' of the Pages tab.
        TLP_Pages.ColumnStyles(2).Width = 300
        TLP_Pages.ColumnStyles(3).Width = 300

        Label_Pages_PostProcessing.Visible = True
        Btn_Pages_PostProcessingSettings.Visible = False

        TLP_Pages_PostProcessing.ColumnStyles(0).Width = 50
        TLP_Pages_PostProcessing.ColumnStyles(1).Width = 100
        TLP_Pages_PostProcessing.ColumnStyles(2).Width = 50
        ' Column 3 is made absolute with width 0 so it takes no space.
        TLP_Pages_PostProcessing.ColumnStyles(3).SizeType = SizeType.Absolute
        TLP_Pages_PostProcessing.ColumnStyles(3).Width = 0

        Dim sResult As String = ""
        RaiseEvent QueryEasyGUI("pages_postprocessing_brightness", sResult)

        ' Only an answer of exactly "0" hides the brightness controls; any other text, including
        ' an unchanged sResult when no handler writes to it, leaves them visible.
        If (sResult = "0") Then
            Btn_Pages_Brightness_Minus.Visible = False
            Btn_Pages_Brightness_Plus.Visible = False
            TBar_Pages_Brightness.Visible = False
        Else
            Btn_Pages_Brightness_Minus.Visible = True
            Btn_Pages_Brightness_Plus.Visible = True
            TBar_Pages_Brightness.Visible = True
        End If


        ' sResult is cleared again so the brightness answer cannot carry over into the saturation
        ' check if no handler sets it.
        sResult = ""
        RaiseEvent QueryEasyGUI("pages_postprocessing_saturation", sResult)

        If (sResult = "0") Then
            Btn_Pages_Saturation_Minus.Visible = False
            Btn_Pages_Saturation_Plus.Visible = False
            TBar_Pages_Saturation.Visible = False
        Else
            Btn_Pages_Saturation_Minus.Visible = True
            Btn_Pages_Saturation_Plus.Visible = True
            TBar_Pages_Saturation.Visible = True
        End If

    End Sub


    ''' <summary>
    ''' Each of these handlers turns a button event into the ribbon's public
    ''' ButtonToggleStateChanged or ButtonClicked event, tagged with a ButtonIdentifier so the host
    ''' can tell the buttons apart.
    ''' </summary>
    Private Sub Ribbon_Button_Sound_ToggleStateChanged(bToggleActive As Boolean)
        RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonSound, bToggleActive)
    End Sub

    Private Sub Ribbon_Button_Format_A4_ToggleStateChanged(bToggleActive As Boolean)

        RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonA4Format, bToggleActive)
    End Sub

    Private Sub Ribbon_Button_ShowPreview_ToggleStateChanged(bToggleActive As Boolean)
        RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonShowPreview, bToggleActive)
    End Sub


    ''' <summary>
    ''' Returns True only for the Activated state; every other state of the toggle button gives
    ''' False. The three functions below follow the same rule for their buttons.
    ''' </summary>
    Public Function GetToggleState_Button_Autoscan() As Boolean
        If (ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated) Then
            Return True
        End If

        Return False
    End Function

    Public Function GetToggleState_Button_Autogroup() As Boolean
        If (ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated) Then
            Return True
        End If

        Return False
    End Function

    Public Function GetToggleState_Button_AutoSave() As Boolean
        If (ARTButton_Sceye_AutoSave.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated) Then
            Return True
        End If

        Return False
    End Function

    Public Function GetToggleState_Button_AutoCrop() As Boolean
        If (ARTButton_Sceye_AutoCrop.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated) Then
            Return True
        End If

        Return False
    End Function


    ''' <summary>
    ''' Applies one background color to the panel title labels across the tab pages.
    ''' </summary>
    Public Sub SetPanelTitleColor(aColor As Color)
        Label_DeviceSettings.BackColor = aColor
        Label_ScanSettings.BackColor = aColor
        Label_Sceye_Brightness.BackColor = aColor
        Label_AutoModes.BackColor = aColor
        Label_Docs_Edit.BackColor = aColor
        Label9.BackColor = aColor
        Label_Pages_Clipboard.BackColor = aColor
        Label_Edit.BackColor = aColor

    End Sub

    ''' <summary>
    ''' On the Sceye page, columns 0 to 3 are fixed at 300 + 350 + 150 + 200 = 1000 px and column 4
    ''' takes the remaining width as 100 percent.
    ''' </summary>
    Private Sub SetTLP_Layout_01()


        With TLP_Sceye


            .ColumnStyles(0).SizeType = SizeType.Absolute
            .ColumnStyles(0).Width = 300

            .ColumnStyles(1).SizeType = SizeType.Absolute
            .ColumnStyles(1).Width = 350

            .ColumnStyles(2).SizeType = SizeType.Absolute
            .ColumnStyles(2).Width = 150

            .ColumnStyles(3).SizeType = SizeType.Absolute
            .ColumnStyles(3).Width = 200

            .ColumnStyles(4).SizeType = SizeType.Percent
            .ColumnStyles(4).Width = 100

            ' Column 5 is 300 px in TWAIN transfer mode and collapsed to 0 otherwise, so
            ' m_bTwainTransferMode must already hold the new mode when this runs.
            .ColumnStyles(5).SizeType = SizeType.Absolute

            If (m_bTwainTransferMode = True) Then
                .ColumnStyles(5).Width = 300
            Else
                .ColumnStyles(5).Width = 0
            End If

        End With

        ARTButton_Sceye_Colormode_Color.Size = New Size(135, 32)
        ARTButton_Sceye_Colormode_Grayscale.Size = New Size(135, 32)
        ARTButton_Sceye_Colormode_BlackWhite.Size = New Size(135, 32)

        Me.TLP_ScanSettings_Brightness.Dock = DockStyle.Fill


    End Sub

    ''' <summary>
    ''' On the Docs page, 380 + 200 px are fixed, column 2 fills the remaining space, and column 3
    ''' opens to 300 px only in TWAIN transfer mode.
    ''' </summary>
    Private Sub SetTLP_Layout_02()

        With TLP_Docs
            .ColumnStyles(0).SizeType = SizeType.Absolute
            .ColumnStyles(0).Width = 380

            .ColumnStyles(1).SizeType = SizeType.Absolute
            .ColumnStyles(1).Width = 200

            .ColumnStyles(2).SizeType = SizeType.Percent
            .ColumnStyles(2).Width = 100

            .ColumnStyles(3).SizeType = SizeType.Absolute

            If (m_bTwainTransferMode = True) Then
                .ColumnStyles(3).Width = 300
            Else
                .ColumnStyles(3).Width = 0
            End If
        End With

    End Sub

    ''' <summary>
    ''' The Pages layout is 200 + 130 + 300 + 300 = 930 px of fixed columns and does not depend on
    ''' the transfer mode.
    ''' </summary>
    Private Sub SetTLP_Layout_03()

        With TLP_Pages
            .ColumnStyles(0).SizeType = SizeType.Absolute
            .ColumnStyles(0).Width = 200

            .ColumnStyles(1).SizeType = SizeType.Absolute
            .ColumnStyles(1).Width = 130

            .ColumnStyles(2).SizeType = SizeType.Absolute
            .ColumnStyles(2).Width = 300

            .ColumnStyles(3).SizeType = SizeType.Absolute
            .ColumnStyles(3).Width = 300
        End With

        Label_Pages_PostProcessing.Visible = True
        Btn_Pages_PostProcessingSettings.Visible = False

        TLP_Pages_PostProcessing.ColumnStyles(0).Width = 50
        TLP_Pages_PostProcessing.ColumnStyles(1).Width = 100
        TLP_Pages_PostProcessing.ColumnStyles(2).Width = 50
        TLP_Pages_PostProcessing.ColumnStyles(3).SizeType = SizeType.Absolute
        TLP_Pages_PostProcessing.ColumnStyles(3).Width = 0

        ' All slider controls are made visible here; the Pages tab click later hides those the
        ' host answers "0" for.
        Btn_Pages_Brightness_Minus.Visible = True
        Btn_Pages_Brightness_Plus.Visible = True
        TBar_Pages_Brightness.Visible = True

        Btn_Pages_Saturation_Minus.Visible = True
        Btn_Pages_Saturation_Plus.Visible = True
        TBar_Pages_Saturation.Visible = True


        ' Cut, Copy and Paste are marked NoToggleMode, unlike the toggle buttons read by the
        ' GetToggleState functions.
        ARTButton_Pages_Cut.NoToggleMode = True
        ARTButton_Pages_Copy.NoToggleMode = True
        ARTButton_Pages_Paste.NoToggleMode = True

    End Sub

    ''' <summary>
    ''' The flag is stored before the three layout methods run because two of them read it to size
    ''' their last column; the backgrounds are redrawn afterwards because the column widths have
    ''' changed.
    ''' </summary>
    Public Sub ToggleTransferMode(ByVal bTwain As Boolean)

        If (bTwain = False) Then
            m_bTwainTransferMode = False
        Else
            m_bTwainTransferMode = True
        End If

        SetTLP_Layout_01()
        SetTLP_Layout_02()
        SetTLP_Layout_03()

        DoSetTableLayoutPanelBackground()

    End Sub


    Private Sub Ribbon_Button_Help2_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonHelp)
    End Sub

    Private Sub RButton_Twain_Transfer_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonTwainTransfer)
    End Sub


    Private Sub Ribbon_Button_BarcodePage_ToggleStateChanged(bToggleActive As Boolean)
        RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonTwainBarcodeSeparatorPage, bToggleActive)
    End Sub

    Private Sub Ribbon_Button_Print_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonPrint)
    End Sub

    Private Sub Ribbon_Button_SaveToFolder_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonSaveToFolder)
    End Sub

    Private Sub TrackBar1_ValueChanged(sender As Object, e As EventArgs)

    End Sub


    Private Sub Ribbon_Button_SoftwareSettings_ButtonClicked()
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonSoftwareSettings)
    End Sub

    ''' <summary>
    ''' Starts at the direct children, and the recursive helper walks down from there through nested
    ''' containers.
    ''' </summary>
    Public Sub ResetButtonColors()

        For Each aControl As Control In Me.Controls
            ResetButtonColorsInControl(aControl)
        Next

    End Sub

    Private Sub ResetButtonColorsInControl(ByRef aControl As Control)

        ' Recursion stops at a ribbon button, so controls nested inside a button are not visited;
        ' every other control's children are searched.
        If (TypeOf aControl Is AutoScanRibbonButton) Then

            ' The TypeOf check above guarantees that TryCast returns a button here, not Nothing.
            Dim aButton As AutoScanRibbonButton = TryCast(aControl, AutoScanRibbonButton)
            aButton.ResetButtonColor()

        Else
            For Each aSubControl As Control In aControl.Controls
                ResetButtonColorsInControl(aSubControl)
            Next
        End If

    End Sub


End Class
