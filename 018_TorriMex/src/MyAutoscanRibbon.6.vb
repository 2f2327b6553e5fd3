' Turns clicks and selections on the ribbon's child controls into the control's own events, such
' as ButtonClicked, ButtonToggleStateChanged, UpdateLanguage, ComboBoxSelectionChanged and
' ShowFilenamedialog, each tagged with an identifier so subscribers need not know the child
' controls. Two tooltips are drawn by hand: each puts a bold title above a line at y=24 and
' centred body text below it. The general tooltip takes its title and body from the hovered
' control's Text, Tag or a RibbonToolTipHelper in the Tag, while the white balance tooltip builds
' both from language texts keyed by the tooltip text. SetScanMode resets the Sceye auto buttons
' and the Extras toggles to match one mode and then raises ScanmodeChanged. The brightness buttons
' and NotifyBrightness share the auto button's back colour as the indicator of automatic
' brightness.
Imports TorriMex.Telratro

Partial Public Class MyAutoscanRibbon
    Inherits System.Windows.Forms.UserControl

#Region "Enums"
    ''' <summary>
    ''' Unknown and NoChange are negative, so they can never collide with the four tab values 0 to
    ''' 3.
    ''' </summary>
    Public Enum AutoscanRibbonTab

        Unknown = -2
        NoChange = -1

        Sceye = 0
        Docs = 1
        Pages = 2
        Extras = 3
    End Enum
#End Region

#Region "Declarations"

#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Only the Filter and Resolution identifiers are handled, and any other identifier does
    ''' nothing. The item count check skips empty lists, where setting an index other than -1
    ''' throws. iIndex is not range-checked, so it must be -1 or a valid item index. Setting
    ''' SelectedIndex can raise the combo box's own SelectedIndexChanged.
    ''' </summary>
    Public Sub SetComboBoxSelection(ByVal aComboBoxIdentifier As ComboBoxIdentifier, ByVal iIndex As Integer)
        Select Case aComboBoxIdentifier
            Case ComboBoxIdentifier.Filter
                If CBox_Sceye_Filter.Items.Count > 0 Then CBox_Sceye_Filter.SelectedIndex = iIndex
            Case ComboBoxIdentifier.Resolution
                If CBox_Sceye_Resolution.Items.Count > 0 Then CBox_Sceye_Resolution.SelectedIndex = iIndex
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' The control-key flag is ignored, and the click is forwarded only as an identifier.
    ''' </summary>
    Private Sub RButton_Docs_Rename_ButtonClicked(bControlKey As Boolean) Handles RButton_Docs_Rename.ButtonClicked
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonDocumentRename)
    End Sub

    ''' <summary>
    ''' A click in the auto-name box asks subscribers to open the filename dialog instead of
    ''' starting an edit in place.
    ''' </summary>
    Private Sub TBox_Sceye_Autoname_MouseClick(sender As Object, e As MouseEventArgs) Handles TBox_Sceye_Autoname.MouseClick
        RaiseEvent ShowFilenamedialog()
    End Sub


    Private Sub RButton_Pages_ShowPages_ButtonClicked(bControlKey As Boolean) Handles RButton_Pages_ShowPages.ButtonClicked
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonDocumentShow)
    End Sub

    ''' <summary>
    ''' The language is passed by its English name, and subscribers decide how to apply it.
    ''' </summary>
    Private Sub ButtonDE_Click(sender As Object, e As EventArgs) Handles ButtonDE.Click
        RaiseEvent UpdateLanguage("German")
    End Sub

    Private Sub ButtonEN_Click(sender As Object, e As EventArgs) Handles ButtonEN.Click
        RaiseEvent UpdateLanguage("English")
    End Sub

    ''' <summary>
    ''' The title is resolved in stages. It starts as the control's Text. A ComboBox Tag string
    ''' replaces it, and a TrackBar Tag must be a RibbonToolTipHelper whose strTitle replaces it. If
    ''' the title is still empty, the helper's ParentObject type picks one, and a non-empty strTitle
    ''' then overrides that pick. The body comes from the helper, the tooltip text or the combo box
    ''' text, depending on the Tag.
    ''' </summary>
    Private Sub ToolTip1_Draw(sender As Object, e As DrawToolTipEventArgs) Handles ToolTip1.Draw
        e.DrawBackground()
        Using g As Graphics = e.Graphics, oTitleFont As New Font("Segoe UI", 10, FontStyle.Bold), oTextFont As New Font("Segoe UI", 10, FontStyle.Regular)
            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            Dim sTitle As String = e.AssociatedControl.Text

            If TypeOf e.AssociatedControl Is ComboBox Then
                Dim oComboBox As ComboBox = CType(e.AssociatedControl, ComboBox)
                If oComboBox.Tag IsNot Nothing Then
                    sTitle = CStr(oComboBox.Tag)
                End If
            End If

            If TypeOf e.AssociatedControl Is TrackBar Then
                Dim oTrackBar As TrackBar = CType(e.AssociatedControl, TrackBar)
                If oTrackBar.Tag IsNot Nothing Then
                    sTitle = CType(oTrackBar.Tag, RibbonToolTipHelper).strTitle
                End If
            End If

            ' This fallback runs only when the earlier stages produced an empty title, so ComboBox
            ' and TrackBar titles set above are kept.
            If sTitle.Length = 0 Then
                If e.AssociatedControl.Tag IsNot Nothing Then
                    If TypeOf e.AssociatedControl.Tag Is RibbonToolTipHelper Then
                        Dim oInfoObj As RibbonToolTipHelper = CType(e.AssociatedControl.Tag, RibbonToolTipHelper)
                        If TypeOf oInfoObj.ParentObject Is AutoScanRibbonButton Then
                            sTitle = CType(oInfoObj.ParentObject, AutoScanRibbonButton).ButtonText
                        ElseIf TypeOf oInfoObj.ParentObject Is AutoScanRibbonToggleButton Then
                            sTitle = CType(oInfoObj.ParentObject, AutoScanRibbonToggleButton).ToggleButtonText
                        ElseIf TypeOf oInfoObj.ParentObject Is AutoScanRibbonToggleButtonMulti Then
                            ' Multi toggle buttons have no text of their own, so the title key
                            ' comes from the tooltip key: "x_button_tt" becomes
                            ' "x_button_title_tt". Replace changes every "_tt" in the key, not
                            ' just the last one.
                            sTitle = m_clsLanguage.GetText(oInfoObj.strLngIdentifier.Replace("_tt", "_title_tt"), "")
                        ElseIf TypeOf oInfoObj.ParentObject Is Button Then
                            sTitle = oInfoObj.strTitle
                        End If

                        ' A non-empty strTitle wins over whatever the ParentObject type chose
                        ' above.
                        If oInfoObj.strTitle IsNot Nothing Then
                            If oInfoObj.strTitle.Length > 0 Then
                                sTitle = oInfoObj.strTitle
                            End If
                        End If
                    End If
                End If
            End If

            ' The title sits in a 24-pixel band with a line at y=24. Every body below is drawn in
            ' the rectangle from y=24 with height Bounds.Height-24, which is 200 by 76 at the
            ' popup size set in ToolTip1_Popup.
            g.DrawString(sTitle, oTitleFont, Brushes.Black, New Rectangle(0, 0, e.Bounds.Width, 24), sf)
            g.DrawLine(Pens.Black, New Point(0, 24), New Point(e.Bounds.Width, 24))

            ' A fresh StringFormat is used for the body, with the same centred settings as the
            ' title.
            sf = New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            If e.AssociatedControl.Tag IsNot Nothing Then
                If TypeOf e.AssociatedControl.Tag Is RibbonToolTipHelper Then
                    Dim oInfoObj As RibbonToolTipHelper = CType(e.AssociatedControl.Tag, RibbonToolTipHelper)
                    ' For TrackBar helpers, the body is the helper's own strText. The "<br>"
                    ' replacement is written back into the helper, so later draws find it already
                    ' converted. Exit Sub inside the Using block still disposes the fonts and
                    ' graphics.
                    If TypeOf oInfoObj.ParentObject Is TrackBar Then
                        If TypeOf e.AssociatedControl Is TrackBar Then
                            Dim oTrackbar As TrackBar = CType(e.AssociatedControl, TrackBar)
                            If e.AssociatedControl.Tag IsNot Nothing Then
                                Dim oInfoobject As RibbonToolTipHelper = CType(e.AssociatedControl.Tag, RibbonToolTipHelper)
                                oInfoobject.strText = oInfoobject.strText.Replace("<br>", vbNewLine)
                                g.DrawString(oInfoobject.strText, oTextFont, Brushes.Black, New Rectangle(0, 24, e.Bounds.Width, e.Bounds.Height - 24), sf)
                                Exit Sub
                            End If

                        End If
                    ElseIf Not TypeOf oInfoObj.ParentObject Is Button Then
                        ' The trash box tooltip turns both "$" and "<br>" into line breaks. It
                        ' then fills two counters through QueryTrashboxStats. For example,
                        ' "Deleted %0$Left %1" with counts 3 and 12 draws as two lines, "Deleted
                        ' 3" and "Left 12". If no handler sets the counters, 0 is shown.
                        If oInfoObj.strLngIdentifier.Contains("doc_trashbox_button_tt") Then
                            Dim strTooltipNew As String = e.ToolTipText.Replace("$", vbNewLine)
                            strTooltipNew = strTooltipNew.Replace("<br>", vbNewLine)
                            Dim iStats0 As Integer = 0
                            Dim iStats1 As Integer = 0
                            RaiseEvent QueryTrashboxStats(iStats0, iStats1)

                            ' The Integer counters are converted to strings implicitly for
                            ' Replace.
                            strTooltipNew = strTooltipNew.Replace("%0", iStats0)
                            strTooltipNew = strTooltipNew.Replace("%1", iStats1)
                            g.DrawString(strTooltipNew, oTextFont, Brushes.Black, New Rectangle(0, 24, e.Bounds.Width, e.Bounds.Height - 24), sf)
                            Exit Sub
                        Else
                            ' Other non-button helpers show the tooltip text as set on ToolTip1,
                            ' trimmed and with "<br>" turned into line breaks.
                            Dim strTooltipNew As String = e.ToolTipText.Trim()
                            strTooltipNew = strTooltipNew.Replace("<br>", vbNewLine)
                            g.DrawString(strTooltipNew, oTextFont, Brushes.Black, New Rectangle(0, 24, e.Bounds.Width, e.Bounds.Height - 24), sf)
                            Exit Sub
                        End If
                    Else
                        ' Helpers whose parent is a plain Button use the same trimmed tooltip
                        ' text; only their title differs, taken from strTitle above.
                        Dim strTooltipNew As String = e.ToolTipText.Trim()
                        strTooltipNew = strTooltipNew.Replace("<br>", vbNewLine)
                        g.DrawString(strTooltipNew, oTextFont, Brushes.Black, New Rectangle(0, 24, e.Bounds.Width, e.Bounds.Height - 24), sf)
                        Exit Sub
                    End If
                Else
                    ' When the Tag is not a helper, a ComboBox shows its current Text as the body,
                    ' since its Tag string was already used as the title. There is no Exit Sub
                    ' here, so the TrackBar check below runs too but does not match a ComboBox.
                    If TypeOf e.AssociatedControl Is ComboBox Then
                        Dim strTooltipNew As String = e.AssociatedControl.Text.Trim().Replace("<br>", vbNewLine)
                        g.DrawString(strTooltipNew, oTextFont, Brushes.Black, New Rectangle(0, 24, e.Bounds.Width, e.Bounds.Height - 24), sf)

                    End If
                    If TypeOf e.AssociatedControl Is TrackBar Then
                        Dim oTrackbar As TrackBar = CType(e.AssociatedControl, TrackBar)
                        If e.AssociatedControl.Tag IsNot Nothing Then
                            Dim oInfoobject As RibbonToolTipHelper = CType(e.AssociatedControl.Tag, RibbonToolTipHelper)
                            oInfoobject.strText = oInfoobject.strText.Replace("<br>", vbNewLine)
                            g.DrawString(oInfoobject.strText, oTextFont, Brushes.Black, New Rectangle(0, 24, e.Bounds.Width, e.Bounds.Height - 24), sf)
                            Exit Sub
                        End If

                    End If
                End If
            Else
                ' Controls without a Tag show the trimmed tooltip text with "<br>" turned into
                ' line breaks.
                Dim strTooltipNew As String = e.ToolTipText.Trim()
                strTooltipNew = strTooltipNew.Replace("<br>", vbNewLine)
                g.DrawString(strTooltipNew, oTextFont, Brushes.Black, New Rectangle(0, 24, e.Bounds.Width, e.Bounds.Height - 24), sf)
            End If



        End Using
    End Sub

    ''' <summary>
    ''' The size is fixed rather than measured, so the body band stays 76 pixels high however long
    ''' the text is.
    ''' </summary>
    Private Sub ToolTip1_Popup(sender As Object, e As PopupEventArgs) Handles ToolTip1.Popup
        e.ToolTipSize = New Size(200, 100)
    End Sub

    ''' <summary>
    ''' Without a Handles clause, this and the next three handlers run only where they are attached
    ''' with AddHandler. The Docs and Sceye versions raise the same identifiers.
    ''' </summary>
    Private Sub RButton_Docs_TwainBarcodePage_ButtonClicked(bControlKey As Boolean)
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonTwainBarcodeSeparatorPage)
    End Sub

    Private Sub RButton_Docs_TwainTransfer_ButtonClicked(bControlKey As Boolean)
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonTwainTransfer)
    End Sub

    Private Sub RButton_Sceye_TwainBarcodePage_ButtonClicked(bControlKey As Boolean)
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonTwainBarcodeSeparatorPage)
    End Sub

    Private Sub RButton_Sceye_TwainTransfer_ButtonClicked(bControlKey As Boolean)
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonTwainTransfer)
    End Sub

    Private Sub RButton_Docs_Trashbox_ButtonClicked(bControlKey As Boolean) Handles RButton_Docs_Trashbox.ButtonClicked
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonDocsTrashbox)
    End Sub

    ''' <summary>
    ''' Clicking the Extras tab label switches to the Extras panel through ShowPanel.
    ''' </summary>
    Private Sub Label_Tab_Extras_Click(sender As Object, e As EventArgs) Handles Label_Tab_Extras.Click
        ShowPanel(AutoscanRibbonTab.Extras, True)
    End Sub

    Private Sub RButton_Extras_Settings_ButtonClicked(bControlKey As Boolean) Handles RButton_Extras_Settings.ButtonClicked
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonSoftwareSettings)
    End Sub

    Private Sub RButton_Extras_Bookmode_ButtonClicked(bControlKey As Boolean) Handles RButton_Extras_Bookmode.ButtonClicked
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonExtrasBookmode)
    End Sub

    Private Sub RButton_Extras_Multiscan_ButtonClicked(bControlKey As Boolean) Handles RButton_Extras_Multiscan.ButtonClicked
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonExtrasMultiscan)
    End Sub

    Private Sub RButton_Extras_Timescan_ButtonClicked(bControlKey As Boolean) Handles RButton_Extras_Timescan.ButtonClicked
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonExtrasTimescan)
    End Sub

    ''' <summary>
    ''' The toggle visual is set to index 1 when active and 0 when inactive before the state is
    ''' reported, so subscribers see the button already in its new state. The Multiscan and Timescan
    ''' handlers below follow the same pattern.
    ''' </summary>
    Private Sub RButton_Extras_Bookmode_ToggleStateChanged(bToggleActive As Boolean) Handles RButton_Extras_Bookmode.ToggleStateChanged
        If bToggleActive Then
            RButton_Extras_Bookmode.SetToggleButton(1, True, False)
            RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonExtrasBookmode, True)
        Else
            RButton_Extras_Bookmode.SetToggleButton(0, True, False)
            RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonExtrasBookmode, False)
        End If
    End Sub

    Private Sub RButton_Extras_Multiscan_ToggleStateChanged(bToggleActive As Boolean) Handles RButton_Extras_Multiscan.ToggleStateChanged
        If bToggleActive Then
            RButton_Extras_Multiscan.SetToggleButton(1, True, False)
            RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonExtrasMultiscan, True)
        Else
            RButton_Extras_Multiscan.SetToggleButton(0, True, False)
            RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonExtrasMultiscan, False)
        End If
    End Sub

    Private Sub RButton_Extras_Timescan_ToggleStateChanged(bToggleActive As Boolean) Handles RButton_Extras_Timescan.ToggleStateChanged
        If bToggleActive Then
            RButton_Extras_Timescan.SetToggleButton(1, True, False)
            RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonExtrasTimescan, True)
        Else
            RButton_Extras_Timescan.SetToggleButton(0, True, False)
            RaiseEvent ButtonToggleStateChanged(ButtonIdentifier.ButtonExtrasTimescan, False)
        End If
    End Sub

    ''' <summary>
    ''' Each mode resets the controls that conflict with it. NotSet resets everything. Autoscan
    ''' clears all three Extras toggles but leaves the Sceye buttons alone. Each Extras mode clears
    ''' AutoScan, leaves AutoGroup Disabled and resets the other Extras toggles, leaving its own
    ''' toggle untouched. BookmodeAndTimescan leaves both the Bookmode and Timescan toggles as they
    ''' are.
    ''' </summary>
    Public Sub SetScanMode(ByVal aScanMode As Scanmode)
        Select Case aScanMode
            Case Scanmode.NotSet
                ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ' The second assignment overrides the first, so AutoGroup ends in the Disabled
                ' state.
                ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
                RButton_Extras_Bookmode.SetToggleButton(0, True, False)
                RButton_Extras_Multiscan.SetToggleButton(0, True, False)
                RButton_Extras_Timescan.SetToggleButton(0, True, False)
            Case Scanmode.Autoscan
                RButton_Extras_Bookmode.SetToggleButton(0, True, False)
                RButton_Extras_Multiscan.SetToggleButton(0, True, False)
                RButton_Extras_Timescan.SetToggleButton(0, True, False)
            Case Scanmode.Multiscan
                ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
                RButton_Extras_Bookmode.SetToggleButton(0, True, False)
                RButton_Extras_Timescan.SetToggleButton(0, True, False)
            Case Scanmode.Timescan
                ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
                RButton_Extras_Bookmode.SetToggleButton(0, True, False)
                RButton_Extras_Multiscan.SetToggleButton(0, True, False)
            Case Scanmode.Bookmode
                ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
                RButton_Extras_Multiscan.SetToggleButton(0, True, False)
                RButton_Extras_Timescan.SetToggleButton(0, True, False)
            Case Scanmode.BookmodeAndTimescan
                ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
                ARTButton_Sceye_AutoGroup.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
                RButton_Extras_Multiscan.SetToggleButton(0, True, False)
        End Select

        ' ScanmodeChanged is raised for every value, even when the mode is unchanged or matches no
        ' case above.
        RaiseEvent ScanmodeChanged(aScanMode)

    End Sub


    ''' <summary>
    ''' The event is raised first, and then the auto button takes the inactive colour. The same
    ''' colour is set by NotifyBrightness for 65536, while the minus and plus buttons below set the
    ''' active colour.
    ''' </summary>
    Private Sub Btn_Sceye_BrightnessAuto_Click(sender As Object, e As EventArgs) Handles Btn_Sceye_BrightnessAuto.Click
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonSceyeBrightnessAuto)

        Btn_Sceye_BrightnessAuto.BackColor = m_PanelInactiveColor
    End Sub

    Private Sub Btn_Sceye_Brightness_Minus_Click(sender As Object, e As EventArgs) Handles Btn_Sceye_Brightness_Minus.Click
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonSceyeBrightnessMinus)
        Btn_Sceye_BrightnessAuto.BackColor = m_PanelActiveColor
    End Sub

    Private Sub Btn_Sceye_BrightnessPlus_Click(sender As Object, e As EventArgs) Handles Btn_Sceye_BrightnessPlus.Click
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonSceyeBrightnessPlus)
        Btn_Sceye_BrightnessAuto.BackColor = m_PanelActiveColor
    End Sub

    ''' <summary>
    ''' Only the value 65536 gives the colour set by pressing the auto button. Every other value
    ''' gives the colour set by the manual minus and plus buttons.
    ''' </summary>
    Public Sub NotifyBrightness(ByVal iBrightness As Integer)
        If iBrightness = 65536 Then
            Btn_Sceye_BrightnessAuto.BackColor = m_PanelInactiveColor
        Else
            Btn_Sceye_BrightnessAuto.BackColor = m_PanelActiveColor
        End If
    End Sub


    ''' <summary>
    ''' These toggle buttons act as plain commands: bActivated is ignored, and only the identifier
    ''' is raised.
    ''' </summary>
    Private Sub ARTButton_Pages_Copy_ToggleButtonClick(bActivated As Boolean) Handles ARTButton_Pages_Copy.ToggleButtonClick
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonPagesCopy)
    End Sub

    Private Sub ARTButton_Pages_Cut_ToggleButtonClick(bActivated As Boolean) Handles ARTButton_Pages_Cut.ToggleButtonClick
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonPagesCut)
    End Sub

    Private Sub ARTButton_Pages_Paste_ToggleButtonClick(bActivated As Boolean) Handles ARTButton_Pages_Paste.ToggleButtonClick
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonPagesPaste)
    End Sub

    Private Sub Btn_Pages_BorderRemovalSettings_Click(sender As Object, e As EventArgs) Handles Btn_Pages_BorderRemovalSettings.Click
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonPagesSetDefaultBorderRemoval)
    End Sub

    Private Sub Btn_Pages_PostProcessingSettings_Click(sender As Object, e As EventArgs) Handles Btn_Pages_PostProcessingSettings.Click
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonPagesSetDefaultPostProcessing)
    End Sub

    ''' <summary>
    ''' SelectedIndex is passed as it stands, so it can be -1 when the selection is cleared.
    ''' </summary>
    Private Sub CBox_Sceye_AutoWhiteBalance_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBox_Sceye_AutoWhiteBalance.SelectedIndexChanged
        RaiseEvent ComboBoxSelectionChanged(ComboBoxIdentifier.AutoWhiteBalance, CBox_Sceye_AutoWhiteBalance.SelectedIndex)
    End Sub


    ''' <summary>
    ''' ToolTipText holds a language key prefix, not display text. A prefix "k" reads its title from
    ''' "k_title_tt" and its body from "k_text_tt". The body uses "#" and "&lt;br&gt;" as line
    ''' breaks, followed by a blank line and the three method texts, one per line.
    ''' </summary>
    Private Sub WhiteBalanceTooltipMultiline_Draw(sender As Object, e As DrawToolTipEventArgs) Handles WhiteBalanceTooltipMultiline.Draw
        e.DrawBackground()

        Using g As Graphics = e.Graphics, oTitleFont As New Font("Segoe UI", 10, FontStyle.Bold), oTextFont As New Font("Segoe UI", 9, FontStyle.Regular)
            Dim sf As New StringFormat()
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            ' The title and body keys differ only in their suffix, so both must exist in the
            ' language data for one prefix.
            Dim strTitleTag As String = e.ToolTipText + "_title_tt"
            Dim ToolTipTitle As String = m_clsLanguage.GetText(strTitleTag, "")

            Dim strTooltipTag As String = e.ToolTipText + "_text_tt"
            Dim ToolTipText As String = m_clsLanguage.GetText(strTooltipTag, "")
            ToolTipText = ToolTipText.Replace("#", vbNewLine)
            ToolTipText += vbNewLine
            ToolTipText += vbNewLine
            ToolTipText += m_clsLanguage.GetText("sceye_autowhitebalance_method1", "")
            ToolTipText += vbNewLine
            ToolTipText += m_clsLanguage.GetText("sceye_autowhitebalance_method2", "")
            ToolTipText += vbNewLine
            ToolTipText += m_clsLanguage.GetText("sceye_autowhitebalance_method3", "")
            ' "<br>" is replaced after the method texts are appended, so breaks inside those texts
            ' are converted as well.
            ToolTipText = ToolTipText.Replace("<br>", vbNewLine)

            g.DrawString(ToolTipTitle, oTitleFont, Brushes.Black, New Rectangle(0, 0, e.Bounds.Width, 24), sf)
            g.DrawLine(Pens.Black, New Point(0, 24), New Point(e.Bounds.Width, 24))

            Dim sfText As New StringFormat()
            sfText.Alignment = StringAlignment.Center
            sfText.LineAlignment = StringAlignment.Center

            g.DrawString(ToolTipText, oTextFont, Brushes.Black, New Rectangle(0, 24, e.Bounds.Width, e.Bounds.Height - 24), sfText)
        End Using

    End Sub

    ''' <summary>
    ''' The larger fixed size leaves a 250 by 126 body band below the title for the appended method
    ''' lines.
    ''' </summary>
    Private Sub ToolTip2_Popup(sender As Object, e As PopupEventArgs) Handles WhiteBalanceTooltipMultiline.Popup
        e.ToolTipSize = New Size(250, 150)
    End Sub


    ''' <summary>
    ''' Returns the stored tab value without inspecting which panel is visible.
    ''' </summary>
    Public Function GetCurrentTab() As AutoscanRibbonTab
        Return m_CurrentTab
    End Function

    Private Sub Btn_Sceye_SizeCalibration_Click(sender As Object, e As EventArgs) Handles Btn_Sceye_SizeCalibration.Click
        RaiseEvent ButtonClicked(ButtonIdentifier.ButtonSceyeSizeCalibration)
    End Sub

    ''' <summary>
    ''' Keeps the Resolution combo box the same size as Filter and at the same X, one row-0 height
    ''' higher. For example, Filter at Y=40 with a row height of 22.5 gives 17.5, which CInt rounds
    ''' to even, 18.
    ''' </summary>
    Private Sub CBox_Sceye_Filter_SizeChanged(sender As Object, e As EventArgs) Handles CBox_Sceye_Filter.SizeChanged

        CBox_Sceye_Resolution.Location = New Point(CBox_Sceye_Filter.Location.X, CInt(CBox_Sceye_Filter.Location.Y - TableLayoutPanel6.RowStyles(0).Height))
        CBox_Sceye_Resolution.Size = CBox_Sceye_Filter.Size
    End Sub

#Region "Delegates"

    ''' <summary>
    ''' The handler receives the selected object itself rather than an index.
    ''' </summary>
    Public Delegate Sub AutoExportComboBoxSelectedIndexChangedEventHandler(ByVal aSelectedObject As ComboBoxObject)
    Public Delegate Sub ButtonClickedEventHandler(ByVal aButtonIdentifier As ButtonIdentifier)

#End Region

End Class
