' Reacts to settings pushed by m_EasyGUI: each SetGUIElement event carries one key and value, and
' the matching sidebar control, Print and Email list item or ribbon control on MyAutoscanRibbon1
' is shown or hidden. The key is matched in lower case, and only the exact value "0" hides; any
' other value, including an empty string, shows. Hidden list items keep their place in
' LV_Print_and_Email, and only their text and image key are blanked. After each event, whatever
' the key, the sidebar row heights are worked out again from what is visible at that moment, so
' the layout always follows the latest state of all elements.
Imports Cyotek.Windows.Forms
Imports SceyeSphereToolboxNET
Imports SceyeSphereToolboxNET.Pages
Imports SceyeSphereToolboxNET.Ocr
Imports System.Security.Permissions
Imports TorriMex.MyAutoscanRibbon
Imports Newtonsoft.Json
Imports System.IO.Compression
Imports SceyeSphereToolboxNET.Outlook
Imports Newtonsoft.Json.Serialization
Imports FolderBrowserEx
Imports CookComputing.XmlRpc
Imports System.Drawing.Drawing2D
Imports SceyeSphereToolboxNET.Pages.Image
Imports System.Drawing.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "m_EasyGUI_SetGUIElement"
    ''' <summary>
    ''' Called once per setting. strKey must not be Nothing because ToLower is called on it. A key
    ''' that matches no Case changes no control but still runs the sidebar layout code below.
    ''' </summary>
    Private Sub m_EasyGUI_SetGUIElement(ByVal strKey As String, ByVal strValue As String) Handles m_EasyGUI.SetGUIElement
        Select Case strKey.ToLower
            ' Enabled and Visible are set together for the three favourite buttons. The sidebar
            ' check further down reads only Visible to decide whether the button row collapses.
            Case "addfavourite"
                If strValue = "0" Then
                    Button_AddFav.Enabled = False
                    Button_AddFav.Visible = False
                Else
                    Button_AddFav.Enabled = True
                    Button_AddFav.Visible = True
                End If
            Case "deletefavourite"
                If strValue = "0" Then
                    Button_DeleteFav.Enabled = False
                    Button_DeleteFav.Visible = False
                Else
                    Button_DeleteFav.Enabled = True
                    Button_DeleteFav.Visible = True
                End If
            Case "editfavourite"
                If strValue = "0" Then
                    Button_EditFav.Enabled = False
                    Button_EditFav.Visible = False
                Else
                    Button_EditFav.Enabled = True
                    Button_EditFav.Visible = True
                End If
            ' The four Print and Email actions are addressed by fixed indexes 0 to 3: open, save
            ' as, print and mail. Hiding blanks the item's Text and ImageKey instead of removing
            ' it, so later items keep their indexes and the tile grid keeps its slots. The empty
            ' ImageKey is also how the sidebar code below tells that an item is hidden.
            Case "open"
                If strValue = "0" Then
                    ' The Count guard skips the change silently when the list does not yet hold
                    ' item 0. Each action below uses the same guard with its own index.
                    If LV_Print_and_Email.Items.Count > 0 Then
                        LV_Print_and_Email.Items(0).Text = ""
                        LV_Print_and_Email.Items(0).ImageKey = ""
                    End If
                Else
                    If LV_Print_and_Email.Items.Count > 0 Then
                        ' The label is looked up in m_clsLanguage under the key LV_OPEN, with
                        ' "Open" passed as the second argument. The image key names an entry
                        ' expected in the list's image list.
                        LV_Print_and_Email.Items(0).Text = m_clsLanguage.GetText("LV_OPEN", "Open")
                        LV_Print_and_Email.Items(0).ImageKey = "import_48.png"
                    End If
                End If
            Case "saveas"
                If strValue = "0" Then
                    ' Count must be above 1 for index 1 to exist. With only one item, the save as
                    ' setting has no effect.
                    If LV_Print_and_Email.Items.Count > 1 Then
                        LV_Print_and_Email.Items(1).Text = ""
                        LV_Print_and_Email.Items(1).ImageKey = ""
                    End If
                Else
                    If LV_Print_and_Email.Items.Count > 1 Then
                        LV_Print_and_Email.Items(1).Text = m_clsLanguage.GetText("LV_SAVE_AS", "Save as")
                        LV_Print_and_Email.Items(1).ImageKey = "save_48.png"
                    End If
                End If
            Case "print"
                If strValue = "0" Then
                    ' Index 2 requires at least three items.
                    If LV_Print_and_Email.Items.Count > 2 Then
                        LV_Print_and_Email.Items(2).Text = ""
                        LV_Print_and_Email.Items(2).ImageKey = ""
                    End If
                Else
                    If LV_Print_and_Email.Items.Count > 2 Then
                        LV_Print_and_Email.Items(2).Text = m_clsLanguage.GetText("LV_PRINT", "Print")
                        LV_Print_and_Email.Items(2).ImageKey = "printer_48.png"
                    End If
                End If
            Case "email"
                If strValue = "0" Then
                    ' Index 3 requires all four items. This is the same count the sidebar height
                    ' code needs before it checks the items.
                    If LV_Print_and_Email.Items.Count > 3 Then
                        LV_Print_and_Email.Items(3).Text = ""
                        LV_Print_and_Email.Items(3).ImageKey = ""
                    End If

                Else
                    If LV_Print_and_Email.Items.Count > 3 Then
                        LV_Print_and_Email.Items(3).Text = m_clsLanguage.GetText("LV_MAIL", "Mail")
                        LV_Print_and_Email.Items(3).ImageKey = "mail_48.png"
                    End If

                End If


                ' AUTOSCAN ELEMENTS
                ' ART = Autoscan Ribbon Tabs
            Case "sceye_autogroup"
                ' Autoscan ribbon buttons switch only Visible and leave Enabled as it was, unlike
                ' the favourite buttons and the docs buttons.
                If strValue = "0" Then
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoGroup.Visible = False
                Else
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoGroup.Visible = True
                End If
            Case "sceye_autoscan"
                If strValue = "0" Then
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoScan.Visible = False
                Else
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoScan.Visible = True
                End If
            Case "sceye_autosave"
                If strValue = "0" Then
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.Visible = False
                Else
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.Visible = True
                End If
            Case "sceye_autoname"
                If strValue = "0" Then
                    ' The autoname label and its text box are switched together, so neither
                    ' appears without the other.
                    MyAutoscanRibbon1.Label_Sceye_Autoname.Visible = False
                    MyAutoscanRibbon1.TBox_Sceye_Autoname.Visible = False
                Else
                    MyAutoscanRibbon1.Label_Sceye_Autoname.Visible = True
                    MyAutoscanRibbon1.TBox_Sceye_Autoname.Visible = True
                End If
            Case "sceye_autocrop"
                If strValue = "0" Then
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoCrop.Visible = False
                Else
                    MyAutoscanRibbon1.ARTButton_Sceye_AutoCrop.Visible = True
                End If
            Case "sceye_filter"
                If strValue = "0" Then
                    MyAutoscanRibbon1.CBox_Sceye_Filter.Visible = False
                Else
                    MyAutoscanRibbon1.CBox_Sceye_Filter.Visible = True
                End If
            Case "sceye_autowhitebalance"
                If strValue = "0" Then
                    MyAutoscanRibbon1.CBox_Sceye_AutoWhiteBalance.Visible = False
                Else
                    MyAutoscanRibbon1.CBox_Sceye_AutoWhiteBalance.Visible = True
                End If
            Case "sceye_colormode_color"
                If strValue = "0" Then
                    MyAutoscanRibbon1.ARTButton_Sceye_Colormode_Color.Visible = False
                Else
                    MyAutoscanRibbon1.ARTButton_Sceye_Colormode_Color.Visible = True
                End If
            Case "sceye_colormode_grey"
                If strValue = "0" Then
                    MyAutoscanRibbon1.ARTButton_Sceye_Colormode_Grayscale.Visible = False
                Else
                    MyAutoscanRibbon1.ARTButton_Sceye_Colormode_Grayscale.Visible = True
                End If
            Case "sceye_colormode_bw"
                If strValue = "0" Then
                    MyAutoscanRibbon1.ARTButton_Sceye_Colormode_BlackWhite.Visible = False
                Else
                    MyAutoscanRibbon1.ARTButton_Sceye_Colormode_BlackWhite.Visible = True
                End If
            ' Resolution switches both Enabled and Visible on its combo box.
            Case "sceye_resolution"
                If strValue = "0" Then
                    MyAutoscanRibbon1.CBox_Sceye_Resolution.Enabled = False
                    MyAutoscanRibbon1.CBox_Sceye_Resolution.Visible = False
                Else
                    MyAutoscanRibbon1.CBox_Sceye_Resolution.Enabled = True
                    MyAutoscanRibbon1.CBox_Sceye_Resolution.Visible = True
                End If
            ' The auto brightness, plus and minus buttons each have their own key, so any one of
            ' them can be hidden while the others stay.
            Case "sceye_autobrightness"
                If strValue = "0" Then
                    MyAutoscanRibbon1.Btn_Sceye_BrightnessAuto.Enabled = False
                    MyAutoscanRibbon1.Btn_Sceye_BrightnessAuto.Visible = False
                Else
                    MyAutoscanRibbon1.Btn_Sceye_BrightnessAuto.Enabled = True
                    MyAutoscanRibbon1.Btn_Sceye_BrightnessAuto.Visible = True
                End If
            Case "sceye_brightness_plus"
                If strValue = "0" Then
                    MyAutoscanRibbon1.Btn_Sceye_BrightnessPlus.Enabled = False
                    MyAutoscanRibbon1.Btn_Sceye_BrightnessPlus.Visible = False
                Else
                    MyAutoscanRibbon1.Btn_Sceye_BrightnessPlus.Enabled = True
                    MyAutoscanRibbon1.Btn_Sceye_BrightnessPlus.Visible = True
                End If
            Case "sceye_brightness_minus"
                If strValue = "0" Then
                    MyAutoscanRibbon1.Btn_Sceye_Brightness_Minus.Enabled = False
                    MyAutoscanRibbon1.Btn_Sceye_Brightness_Minus.Visible = False
                Else
                    MyAutoscanRibbon1.Btn_Sceye_Brightness_Minus.Enabled = True
                    MyAutoscanRibbon1.Btn_Sceye_Brightness_Minus.Visible = True
                End If
            Case "sceye_light"
                If strValue = "0" Then
                    MyAutoscanRibbon1.ARTButton_Sceye_Light.Visible = False
                Else
                    MyAutoscanRibbon1.ARTButton_Sceye_Light.Visible = True
                End If
            Case "sceye_laser"
                If strValue = "0" Then
                    MyAutoscanRibbon1.ARTButton_Sceye_Laser.Visible = False
                Else
                    MyAutoscanRibbon1.ARTButton_Sceye_Laser.Visible = True
                End If
            ' The scanformat key drives the size calibration button. Key names and control names
            ' differ here.
            Case "sceye_scanformat"
                If strValue = "0" Then
                    MyAutoscanRibbon1.Btn_Sceye_SizeCalibration.Enabled = False
                    MyAutoscanRibbon1.Btn_Sceye_SizeCalibration.Visible = False
                Else
                    MyAutoscanRibbon1.Btn_Sceye_SizeCalibration.Enabled = True
                    MyAutoscanRibbon1.Btn_Sceye_SizeCalibration.Visible = True
                End If


                ' DOCS ELEMENTS
                ' RBT = Artistic Ribbon Tabs
            Case "docs_rename"
                ' Docs ribbon buttons switch both Enabled and Visible.
                If strValue = "0" Then
                    MyAutoscanRibbon1.RButton_Docs_Rename.Enabled = False
                    MyAutoscanRibbon1.RButton_Docs_Rename.Visible = False
                Else
                    MyAutoscanRibbon1.RButton_Docs_Rename.Enabled = True
                    MyAutoscanRibbon1.RButton_Docs_Rename.Visible = True
                End If
            Case "docs_split"
                If strValue = "0" Then
                    MyAutoscanRibbon1.RButton_Docs_Split.Enabled = False
                    MyAutoscanRibbon1.RButton_Docs_Split.Visible = False
                Else
                    MyAutoscanRibbon1.RButton_Docs_Split.Enabled = True
                    MyAutoscanRibbon1.RButton_Docs_Split.Visible = True
                End If
            Case "docs_merge"
                If strValue = "0" Then
                    MyAutoscanRibbon1.RButton_Docs_Merge.Enabled = False
                    MyAutoscanRibbon1.RButton_Docs_Merge.Visible = False
                Else
                    MyAutoscanRibbon1.RButton_Docs_Merge.Enabled = True
                    MyAutoscanRibbon1.RButton_Docs_Merge.Visible = True
                End If
            Case "docs_delete"
                If strValue = "0" Then
                    MyAutoscanRibbon1.RButton_Docs_Delete.Enabled = False
                    MyAutoscanRibbon1.RButton_Docs_Delete.Visible = False
                Else
                    MyAutoscanRibbon1.RButton_Docs_Delete.Enabled = True
                    MyAutoscanRibbon1.RButton_Docs_Delete.Visible = True
                End If
            ' The thumbnail size track bar is disabled and hidden, and its label is only hidden.
            Case "docs_thumbnailsize"
                If strValue = "0" Then
                    MyAutoscanRibbon1.TBar_Docs_ThumbnailSize.Enabled = False
                    MyAutoscanRibbon1.TBar_Docs_ThumbnailSize.Visible = False
                    MyAutoscanRibbon1.Label_Docs_ThumbnailSize.Visible = False
                Else
                    MyAutoscanRibbon1.TBar_Docs_ThumbnailSize.Enabled = True
                    MyAutoscanRibbon1.TBar_Docs_ThumbnailSize.Visible = True
                    MyAutoscanRibbon1.Label_Docs_ThumbnailSize.Visible = True
                End If
            Case "docs_trashbox"
                If strValue = "0" Then
                    MyAutoscanRibbon1.RButton_Docs_Trashbox.Enabled = False
                    MyAutoscanRibbon1.RButton_Docs_Trashbox.Visible = False
                Else
                    MyAutoscanRibbon1.RButton_Docs_Trashbox.Enabled = True
                    MyAutoscanRibbon1.RButton_Docs_Trashbox.Visible = True
                End If


                ' PAGES ELEMENTS
                ' RBT = Artistic Ribbon Tabs
            Case "pages_cut"
                If strValue = "0" Then
                    MyAutoscanRibbon1.ARTButton_Pages_Cut.Visible = False
                Else
                    MyAutoscanRibbon1.ARTButton_Pages_Cut.Visible = True
                End If
            Case "pages_copy"
                If strValue = "0" Then
                    MyAutoscanRibbon1.ARTButton_Pages_Copy.Visible = False
                Else
                    MyAutoscanRibbon1.ARTButton_Pages_Copy.Visible = True
                End If
            ' The pages_insert key controls the Paste button.
            Case "pages_insert"
                If strValue = "0" Then
                    MyAutoscanRibbon1.ARTButton_Pages_Paste.Visible = False
                Else
                    MyAutoscanRibbon1.ARTButton_Pages_Paste.Visible = True
                End If
            Case "pages_rotate_left"
                If strValue = "0" Then
                    MyAutoscanRibbon1.Btn_Pages_RotateLeft.Visible = False
                Else
                    MyAutoscanRibbon1.Btn_Pages_RotateLeft.Visible = True
                End If
            Case "pages_rotate_right"
                If strValue = "0" Then
                    MyAutoscanRibbon1.Btn_Pages_RotateRight.Visible = False
                Else
                    MyAutoscanRibbon1.Btn_Pages_RotateRight.Visible = True
                End If
            ' Border removal hides or shows five controls as one group: the minus and plus
            ' buttons, the label, the track bar and the settings button.
            Case "pages_border_removal"
                If strValue = "0" Then
                    MyAutoscanRibbon1.Btn_Pages_BorderRemoval_Minus.Visible = False
                    MyAutoscanRibbon1.Btn_Pages_BorderRemoval_Plus.Visible = False
                    MyAutoscanRibbon1.Label_Pages_BorderRemoval.Visible = False
                    MyAutoscanRibbon1.TBar_Pages_BorderRemoval.Visible = False
                    MyAutoscanRibbon1.Btn_Pages_BorderRemovalSettings.Visible = False
                Else
                    MyAutoscanRibbon1.Btn_Pages_BorderRemoval_Minus.Visible = True
                    MyAutoscanRibbon1.Btn_Pages_BorderRemoval_Plus.Visible = True
                    MyAutoscanRibbon1.Label_Pages_BorderRemoval.Visible = True
                    MyAutoscanRibbon1.TBar_Pages_BorderRemoval.Visible = True
                    MyAutoscanRibbon1.Btn_Pages_BorderRemovalSettings.Visible = True
                End If
            ' Brightness switches only its track bar and two buttons.
            Case "pages_postprocessing_brightness"
                If strValue = "0" Then
                    MyAutoscanRibbon1.TBar_Pages_Brightness.Visible = False
                    MyAutoscanRibbon1.Btn_Pages_Brightness_Minus.Visible = False
                    MyAutoscanRibbon1.Btn_Pages_Brightness_Plus.Visible = False

                Else
                    MyAutoscanRibbon1.TBar_Pages_Brightness.Visible = True
                    MyAutoscanRibbon1.Btn_Pages_Brightness_Minus.Visible = True
                    MyAutoscanRibbon1.Btn_Pages_Brightness_Plus.Visible = True

                End If
            ' Saturation also switches Label_Pages_PostProcessing. Whether that label shows
            ' depends only on the saturation key, not on the brightness key.
            Case "pages_postprocessing_saturation"
                If strValue = "0" Then
                    MyAutoscanRibbon1.Btn_Pages_Saturation_Minus.Visible = False
                    MyAutoscanRibbon1.Btn_Pages_Saturation_Plus.Visible = False
                    MyAutoscanRibbon1.TBar_Pages_Saturation.Visible = False
                    MyAutoscanRibbon1.Label_Pages_PostProcessing.Visible = False
                Else
                    MyAutoscanRibbon1.Btn_Pages_Saturation_Minus.Visible = True
                    MyAutoscanRibbon1.Btn_Pages_Saturation_Plus.Visible = True
                    MyAutoscanRibbon1.TBar_Pages_Saturation.Visible = True
                    MyAutoscanRibbon1.Label_Pages_PostProcessing.Visible = True
                End If


                ' EXTRAS ELEMENTS
                ' RBT = Artistic Ribbon Tabs
            Case "extras_bookmode"
                ' Extras ribbon buttons switch only Visible.
                If strValue = "0" Then
                    MyAutoscanRibbon1.RButton_Extras_Bookmode.Visible = False
                Else
                    MyAutoscanRibbon1.RButton_Extras_Bookmode.Visible = True
                End If
            Case "extras_timescan"
                If strValue = "0" Then
                    MyAutoscanRibbon1.RButton_Extras_Timescan.Visible = False
                Else
                    MyAutoscanRibbon1.RButton_Extras_Timescan.Visible = True
                End If
            Case "extras_multiscan"
                If strValue = "0" Then
                    MyAutoscanRibbon1.RButton_Extras_Multiscan.Visible = False
                Else
                    MyAutoscanRibbon1.RButton_Extras_Multiscan.Visible = True
                End If
            Case "extras_settings"
                If strValue = "0" Then
                    MyAutoscanRibbon1.RButton_Extras_Settings.Visible = False
                Else
                    MyAutoscanRibbon1.RButton_Extras_Settings.Visible = True
                End If
        End Select
        ' ################################################
        ' Adjust Sidebar elements by Layoutsettings
        ' ################################################

        ' ADJUST Sidebar if addfav/ delete /edit are hidden
        ' ---- - ----------------------------------------------------------
        If TLP_Sidebar.RowCount = 3 Then
            ' This check runs only when the sidebar table has exactly three rows. Row 2 holds the
            ' favourite buttons: it collapses to 0 when all three are hidden and goes back to 36
            ' when any one is visible. Because it runs after every event, this row follows
            ' whichever favourite key arrived last, combined with the others' current state.
            If Button_AddFav.Visible = False And Button_DeleteFav.Visible = False And Button_EditFav.Visible = False Then
                TLP_Sidebar.RowStyles(2).Height = 0
            Else
                TLP_Sidebar.RowStyles(2).Height = 36
            End If

        End If
        ' ADJUST Sidebar if (LV_Print_and_Email) is hidden
        ' ---- - ----------------------------------------------------------
        If LV_Print_and_Email.Items.Count > 3 Then
            ' Row 0 holds the Print and Email list. When all four items have an empty ImageKey,
            ' the row collapses to 0. The RowCount guard keeps RowStyles(0) from being read on a
            ' table with no rows.
            If LV_Print_and_Email.Items(0).ImageKey = "" And LV_Print_and_Email.Items(1).ImageKey = "" And LV_Print_and_Email.Items(2).ImageKey = "" And LV_Print_and_Email.Items(3).ImageKey = "" Then
                If TLP_Sidebar.RowCount > 0 Then
                    TLP_Sidebar.RowStyles(0).Height = 0
                End If
            Else
                ' Otherwise the visible height is the number of distinct Y positions among all
                ' items, which is the number of tile rows the list lays out, times the tile
                ' height. Blanked items are still in the list, so they still take slots and count
                ' toward these rows.
                Dim uiChoseItemsY As New List(Of Integer)
                For i = 0 To LV_Print_and_Email.Items.Count - 1
                    ' Position reflects the list's current layout, so the result depends on the
                    ' list's width at the time of the event.
                    Dim uiChosePositions As Integer = LV_Print_and_Email.Items(i).Position.Y
                    If Not uiChoseItemsY.Contains(uiChosePositions) Then uiChoseItemsY.Add(uiChosePositions)
                Next
                ' For example, four items laid out two per row with a tile height of 60 give two
                ' distinct Y values, so height1 = 2 × 60 = 120.
                Dim height1 As Integer = uiChoseItemsY.Count * LV_Print_and_Email.TileSize.Height

                If LV_Print_and_Email.Items.Count > 3 Then
                    If LV_Print_and_Email.Items(0).ImageKey = "" And LV_Print_and_Email.Items(1).ImageKey = "" And LV_Print_and_Email.Items(2).ImageKey = "" And LV_Print_and_Email.Items(3).ImageKey = "" Then
                        TLP_Sidebar.RowStyles(0).Height = 0
                    Else
                        ' The row gets 90 percent of the computed height: 120 × 0.9 = 108. The
                        ' Integer times Double result is stored in the Single Height property.
                        TLP_Sidebar.RowStyles(0).Height = height1 * 0.9
                    End If
                Else
                    ' When there are three or fewer items, the same 90 percent height is used
                    ' without checking image keys.
                    TLP_Sidebar.RowStyles(0).Height = height1 * 0.9
                End If

            End If

        End If
        ' ################################################

    End Sub

#End Region

End Class
