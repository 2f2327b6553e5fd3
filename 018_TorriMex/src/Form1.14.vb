' Lays out the main window, prints a scanned image, and routes favourites, ribbon and quick-action
' list events to the camera control, the settings store and the document list. Resizing is
' deferred through a timer that runs a single layout pass, which sets row heights by window
' height. Double-clicking a favourite or quick action starts one of two paths. If a fast action is
' possible with a connected, idle camera, the fast-scan fields are set and double-clicks are
' locked before DoSnapshot. Otherwise the classic direct transfer runs. The import dialog
' deactivates the camera while it is open and reactivates it afterwards.
Option Explicit On

Imports System.IO
Imports System.IO.Compression
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports AxSC_MVCAM1Lib
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '-------------- PRIVATE PROPERTIES --------------------


    'store the current scan settings



    Private Sub ExecSizeChanged()
        ' Nothing is adjusted until the form has finished loading, so early size events during
        ' construction are ignored.
        If m_bFormLoadComplete Then
            Dim strCam As String = ""

            ' The general resize runs first; the split and row heights below then override parts
            ' of it.
            ResizeForm()

            ' The camera-dependent part runs only after initialization, and any exception in it is
            ' swallowed, so the height-based row layout further down still runs.
            If m_bInitialized Then
                Try
                    If CamControl1 IsNot Nothing Then
                        strCam = CamControl1.GetLastConnectedSerialNumberString
                    End If

                    ' Only serial strings longer than 12 characters are examined; Substring(9, 2)
                    ' takes the characters at zero-based positions 9 and 10, and every branch
                    ' gives the right panel a minimum width of 390.
                    If strCam.Length > 12 Then
                        Select Case strCam.Substring(9, 2)
                            Case "70", "71", "72"
                                SplitContainer1.Panel2MinSize = 390

                                ' Taking the larger of the current distance and Width - 390 stops
                                ' the right panel from growing past about 390 pixels, e.g. Width
                                ' 1200 with distance 700 moves the splitter to 810.
                                SplitContainer1.SplitterDistance = Math.Max(SplitContainer1.SplitterDistance, Me.Width - 390)

                                TableLayoutPanel8.RowStyles(0).Height = 370
                            Case Else
                                SplitContainer1.Panel2MinSize = 390

                                SplitContainer1.SplitterDistance = Math.Max(SplitContainer1.SplitterDistance, Me.Width - 390)

                                TableLayoutPanel8.RowStyles(0).Height = 370
                        End Select
                    End If

                    ' Viewer mode is applied again so the document viewer follows the new layout.
                    If m_MultiDok.ViewerActive Then
                        m_MultiDok.EnableViewerMode()
                    End If

                Catch ex As Exception

                End Try
            End If


            ' Height bands pick the preview heights. Below 600 the preview is 280, below 800 it is
            ' 330, otherwise 420, and this replaces the 370 set above. In each band the preview
            ' row plus the 50-pixel button row equals the outer row, e.g. 230 + 50 = 280.
            If Me.Height < 600 Then
                TableLayoutPanel8.RowStyles(0).Height = 280
                TLP_Preview_and_ScanButton.RowStyles(0).Height = 230
                TLP_Preview_and_ScanButton.RowStyles(1).Height = 50
                TableLayoutPanel8.RowStyles(1).Height = 130

            ElseIf Me.Height < 800 Then
                TableLayoutPanel8.RowStyles(0).Height = 330
                TLP_Preview_and_ScanButton.RowStyles(0).Height = 280
                TLP_Preview_and_ScanButton.RowStyles(1).Height = 50
                TableLayoutPanel8.RowStyles(1).Height = 130
            Else
                TableLayoutPanel8.RowStyles(0).Height = 420
                TLP_Preview_and_ScanButton.RowStyles(0).Height = 370
                TLP_Preview_and_ScanButton.RowStyles(1).Height = 50
                TableLayoutPanel8.RowStyles(1).Height = 130
            End If
        End If
    End Sub

    Private Sub m_tmrAfterSizeChanged_Tick(sender As Object, e As EventArgs) Handles m_tmrAfterSizeChanged.Tick
        ' Disabling the timer before the layout pass means each time the timer is enabled, exactly
        ' one ExecSizeChanged runs.
        m_tmrAfterSizeChanged.Enabled = False
        ExecSizeChanged()
    End Sub

    ''' <summary>
    ''' Prints m_PrintImage as one page, centred and shrunk to the printable area but never
    ''' enlarged.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Using g As Graphics = e.Graphics
            'scale the image, if necessary
            'dimensions of the image in inch
            Dim dImageWidth As Double = m_PrintImage.Width / m_iSaveDPI
            ' Pixels divided by the save DPI give inches, e.g. 2480 px at 300 DPI is 8.27 in, or
            ' 827 hundredths, which is the unit of PrintableArea and Margins.
            Dim dImageHeight As Double = m_PrintImage.Height / m_iSaveDPI

            'dimensions of the image in 1/100 inches
            Dim dImageWidth100 As Double = dImageWidth * 100
            Dim dImageHeight100 As Double = dImageHeight * 100

            Dim dScaleFactor As Double = 1
            Dim dScaleX As Double = 1
            Dim dScaleY As Double = 1
            Dim dOffsetX As Double
            Dim dOffsetY As Double

            'Scale the image to the printable area of the page if necessary
            If (dImageWidth100 > e.PageSettings.PrintableArea.Width) Then
                dScaleX = e.PageSettings.PrintableArea.Width / dImageWidth100
            End If
            If (dImageHeight100 > e.PageSettings.PrintableArea.Height) Then
                dScaleY = e.PageSettings.PrintableArea.Height / dImageHeight100
            End If

            If (dScaleX < 1 Or dScaleY < 1) Then
                'scale to fit
                dScaleFactor = Math.Min(dScaleX, dScaleY)
            End If
            'scale the units
            dImageWidth100 *= dScaleFactor
            dImageHeight100 *= dScaleFactor


            'center image on page
            dOffsetX = (e.PageSettings.PrintableArea.Width - e.PageSettings.Margins.Left - e.PageSettings.Margins.Right - dImageWidth100) / 2 + e.PageSettings.Margins.Left
            dOffsetY = (e.PageSettings.PrintableArea.Height - e.PageSettings.Margins.Top - e.PageSettings.Margins.Bottom - dImageHeight100) / 2 + e.PageSettings.Margins.Top

            ' The whole source image in pixels is drawn into the destination rectangle in page
            ' units, so the scaling happens in DrawImage; CInt rounds the offsets and sizes.
            g.DrawImage(m_PrintImage, New Rectangle(CInt(dOffsetX), CInt(dOffsetY), CInt(dImageWidth100), CInt(dImageHeight100)), New Rectangle(0, 0, m_PrintImage.Width, m_PrintImage.Height), GraphicsUnit.Pixel)
        End Using
        ' A single call prints the whole job.
        e.HasMorePages = False
    End Sub

    Private Sub m_MultiDok_PageSelectionChanged(iCurrentGammaCorrection As Integer, iCurrentSaturation As Integer, iCurrentBorderRemoval As Integer) Handles m_MultiDok.PageSelectionChanged
        ' Integer.MinValue marks a missing value for the selected page, and the trackbar is then
        ' reset to 0.
        If iCurrentGammaCorrection > Integer.MinValue Then
            MyAutoscanRibbon1.TBar_Pages_Brightness.Value = iCurrentGammaCorrection
        Else
            MyAutoscanRibbon1.TBar_Pages_Brightness.Value = 0
        End If
        If iCurrentSaturation > Integer.MinValue Then
            MyAutoscanRibbon1.TBar_Pages_Saturation.Value = iCurrentSaturation
        Else
            MyAutoscanRibbon1.TBar_Pages_Saturation.Value = 0
        End If
        If iCurrentBorderRemoval > Integer.MinValue Then
            MyAutoscanRibbon1.TBar_Pages_BorderRemoval.Value = iCurrentBorderRemoval
        Else
            MyAutoscanRibbon1.TBar_Pages_BorderRemoval.Value = 0
        End If

    End Sub

    Private Sub m_MultiDok_QueryNewDocumentName(ByRef strDocumentName As String, strBarcodeInfo As String) Handles m_MultiDok.QueryNewDocumentName
        ' The ByRef parameter hands the generated name, built from the barcode text, back to the
        ' raiser of the event.
        strDocumentName = GenerateNewFilename(strBarcodeInfo)
    End Sub

    Private Sub Btn_Scan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Scan.Click
        ' Both flags are passed as False for a plain manual scan, and the ribbon buttons are reset
        ' afterwards.
        DoSnapshot(False, False)
        ResetRibbonButtons()

    End Sub


#Region "Favourites"
    '----------------------- FAVOURITES ------------------------

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button_AddFav.Click
        AddFavourite()
    End Sub

    Private Sub Fav_Delete()
        ' Works only with exactly one selected favourite, deleting it by its list index and then
        ' saving the list file.
        If LV_Favourites.SelectedItems.Count = 1 Then
            m_FavManager.DeleteItem(LV_Favourites.SelectedIndices(0))
            m_FavManager.SaveFav(GetFavPath, True)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button_DeleteFav.Click
        Fav_Delete()
    End Sub

    ''' <summary>
    ''' Opens the edit dialog on the selected favourite's FavData. On OK it saves and reselects the
    ''' item. On cancel or with no single selection, it reloads the favourites from file and
    ''' restores the selection.
    ''' </summary>
    Private Sub Fav_Edit()
        If LV_Favourites.SelectedItems.Count = 1 Then
            'IMPORTANT: the old index could deviate when the sort order has changed.
            Dim iOldIndex As Integer = LV_Favourites.SelectedIndices(0)

            Dim tmpFavData As FavData = LV_Favourites.SelectedItems(0).Tag
            Dim tmpFrmFavourite As New frmFavourite(tmpFavData)
            tmpFrmFavourite.SetLanguage(m_clsLanguage)
            ' The PDF-plus option stays available only when the feature check for the camera
            ' serial succeeds.
            If CheckSceyeFeature("PDFP", CamControl1.GetSerialNum) = False Then tmpFrmFavourite.RButton_PdfPlus.Enabled = False

            tmpFrmFavourite.TBox_FilenameGeneration.Text = tmpFavData.NamingScheme
            ' The persistent counter is shown with six digits, e.g. 42 becomes 000042.
            tmpFrmFavourite.TBox_PersistCounter.Text = String.Format("{0:000000}", tmpFavData.PersistentCounter)

            tmpFrmFavourite.ShowDialog(Me)

            If tmpFrmFavourite.m_bOK Then
                ' The dialog result is copied into the same FavData that is stored back into the
                ' item's Tag before saving.
                tmpFrmFavourite.GetFavourite(tmpFavData)

                LV_Favourites.SelectedItems(0).Tag = tmpFavData
                m_FavManager.SaveFav(GetFavPath, True)

                'IMPORTANT: select again to show the changes.
                If LV_Favourites.Items.Count > iOldIndex Then
                    LV_Favourites.Items(iOldIndex).Selected = True
                End If
            Else
                ' Cancelling reloads the file so the list shows the stored favourites again, and
                ' then restores the old index.
                m_FavManager.LoadFav(GetFavPath)
                m_FavManager.SelectItem(iOldIndex)
            End If
            tmpFrmFavourite.Dispose()

        Else
            m_FavManager.LoadFav(GetFavPath)
            ' Integer.MinValue is passed when there was no single selection to restore.
            m_FavManager.SelectItem(Integer.MinValue)
        End If

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button_EditFav.Click
        Fav_Edit()
    End Sub

    Private Sub LV_Favourites_DragDrop(sender As Object, e As DragEventArgs) Handles LV_Favourites.DragDrop
        ' e.X and e.Y are screen coordinates and must be converted to client coordinates before
        ' hit-testing.
        Dim p2 As Point = New Point(e.X, e.Y)

        Dim p1 As Point = LV_Favourites.PointToClient(p2)

        Dim dropIndex As ListViewItem = LV_Favourites.GetItemAt(p1.X, p1.Y)

        Dim dragIndex As ListViewItem = CType(e.Data.GetData("System.Windows.Forms.ListViewItem"), ListViewItem)

        ' A drop on empty space below the items finds no item, and nothing changes.
        If dropIndex IsNot Nothing Then
            Dim iNewIndex As Integer = dropIndex.Index

            'Retrieve the clicked item, exclude it from the list, and insert it again.
            Dim tmpFavData As FavData = CType(dragIndex.Tag, FavData)
            'we need to search for the element again
            For i = LV_Favourites.Items.Count - 1 To 0 Step -1
                Dim tmpFavData2 As FavData = CType((LV_Favourites.Items(i).Tag), FavData)
                If tmpFavData.InternalIdentifier = tmpFavData2.InternalIdentifier Then
                    LV_Favourites.Items.RemoveAt(i)
                    Exit For
                End If
            Next

            ' The dragged ListViewItem instance itself is reinserted. This works only because it
            ' was removed first, since an item cannot sit in a list twice. The new order is then
            ' saved.
            LV_Favourites.Items.Insert(iNewIndex, dragIndex)
            m_FavManager.SaveFav(GetFavPath, True)
        End If

    End Sub

    Private Sub LV_Favourites_DragEnter(sender As Object, e As DragEventArgs) Handles LV_Favourites.DragEnter
        'See whether the data includes a ListViewItem.
        If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem") Then
            'Allow the drop effect.
            e.Effect = DragDropEffects.Move
        Else
            'Don't allow the drop effect.
            e.Effect = DragDropEffects.None
        End If

    End Sub

    Private Sub LV_Favourites_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles LV_Favourites.ItemDrag
        ' Dragging starts only with a single selection, and the item is wrapped under the same
        ' format name that DragEnter and DragDrop check.
        If LV_Favourites.SelectedItems.Count = 1 Then

            'Start dragging the item.
            Dim dragItem As ListViewItem = LV_Favourites.SelectedItems(0)
            sender.DoDragDrop(New DataObject("System.Windows.Forms.ListViewItem", dragItem), DragDropEffects.Move)
        End If
    End Sub

    Private Sub LV_Favourites_ItemMouseHover(sender As Object, e As ListViewItemMouseHoverEventArgs) Handles LV_Favourites.ItemMouseHover

    End Sub
    Private Sub LV_Favourites_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LV_Favourites.KeyPress

    End Sub


    ''' <summary>
    ''' Runs the favourite at iIndex as if double-clicked. It returns when the index is out of range
    ''' or while a fast scan still holds the double-click lock.
    ''' </summary>
    Private Sub Favourites_Shortcut(iIndex As Integer)
        If iIndex < 0 OrElse iIndex > LV_Favourites.Items.Count - 1 OrElse m_bFastScan_LockDoubleClick Then
            Exit Sub
        End If

        Dim strFastActionDocIdentifier As String = ""

        ' The non-short-circuit And evaluates all three parts, so IsFastActionOK always runs and
        ' may fill strFastActionDocIdentifier even when the camera is not connected or the arm
        ' status is not 0.
        If m_MultiDok.IsFastActionOK(strFastActionDocIdentifier) And CamControl1.GetConnectionStatus() = SC_MVCAM1Lib.SCConnectionStatus.ccConnected And m_iCamArmStatus = 0 Then
            m_strFastScan_DocIdentifier = strFastActionDocIdentifier
            m_iFastScan_Mode = 10                                       '10 means that the fastaction-run goes through the whole scan-save-trashbox path.
            Me.Cursor = Cursors.WaitCursor
            ' The lock set here blocks further favourite and quick-action double-clicks until it
            ' is cleared again.
            m_bFastScan_LockDoubleClick = True
            DoSnapshot(False, False)
            ResetRibbonButtons()
        Else
            'shape the classic direct transfer
            m_strFastScan_DocIdentifier = ""
            ' -1 marks that no fast-action run is pending before the direct transfer.
            m_iFastScan_Mode = -1

            With LV_Favourites.Items(iIndex)
                Dim tmpFavData As FavData = .Tag
                DoTransferFiles_Favourites(tmpFavData, False)
                ' The FavData is stored back into the Tag after the transfer so that any change
                ' the call makes to it stays on the item.
                .Tag = tmpFavData
            End With
        End If

    End Sub

    Private Sub LV_Favourites_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles LV_Favourites.MouseDoubleClick
        ' Ignored while the fast-scan lock is set, for buttons other than the left one, or without
        ' exactly one selection.
        If m_bFastScan_LockDoubleClick OrElse e.Button <> System.Windows.Forms.MouseButtons.Left OrElse LV_Favourites.SelectedItems.Count <> 1 Then
            Exit Sub
        End If

        Dim strFastActionDocIdentifier As String = ""

        ' This uses the same decision and state as Favourites_Shortcut, but for the selected item.
        If m_MultiDok.IsFastActionOK(strFastActionDocIdentifier) And CamControl1.GetConnectionStatus() = SC_MVCAM1Lib.SCConnectionStatus.ccConnected And m_iCamArmStatus = 0 Then
            m_strFastScan_DocIdentifier = strFastActionDocIdentifier
            m_iFastScan_Mode = 10                                       '10 means that the fastaction-run goes through the whole scan-save-trashbox path.
            Me.Cursor = Cursors.WaitCursor
            m_bFastScan_LockDoubleClick = True
            DoSnapshot(False, False)
            ResetRibbonButtons()
        Else
            'shape the classic direct transfer
            m_strFastScan_DocIdentifier = ""
            m_iFastScan_Mode = -1

            With LV_Favourites.SelectedItems(0)
                Dim tmpFavData As FavData = .Tag
                DoTransferFiles_Favourites(tmpFavData, False)
                .Tag = tmpFavData
            End With
        End If

    End Sub


    Private Sub LV_Favourites_MouseDown(sender As Object, e As MouseEventArgs) Handles LV_Favourites.MouseDown
    End Sub
    Private Sub LV_Favourites_MouseHover(sender As Object, e As EventArgs) Handles LV_Favourites.MouseHover

    End Sub

    Private Sub LV_Favourites_MouseMove(sender As Object, e As MouseEventArgs) Handles LV_Favourites.MouseMove
        ' The last cursor position over the favourites list is cached for PrintMousePos.
        m_LV_Favourites_MousePos.X = e.X
        m_LV_Favourites_MousePos.Y = e.Y
    End Sub


    Private Sub PrintMousePos(strFromMethod As String)
        ' Stores the item under the cached cursor position in the list's Tag, or Nothing when no
        ' item is there.
        If m_LV_Favourites_MousePos = Nothing Then Exit Sub
        LV_Favourites.Tag = LV_Favourites.GetItemAt(m_LV_Favourites_MousePos.X, m_LV_Favourites_MousePos.Y)
        If CType(LV_Favourites.Tag, ListViewItem) Is Nothing Then LV_Favourites.Tag = Nothing
    End Sub

#End Region

    '----------------------- CONTROL FORM ------------------------
    Private Sub Btn_Form_Close_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub Btn_Form_Maximize_Click(sender As Object, e As EventArgs)
        ' Toggles between normal and maximized; a minimized window is set to normal.
        If Me.WindowState = FormWindowState.Normal Then ' works if the user allowed to move the window by mouse or keyboard  ....
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If

    End Sub

    Private Sub Btn_Form_Minimize_Click(sender As Object, e As EventArgs)
        ' Minimizing is done only from the normal or maximized state.
        If Me.WindowState = FormWindowState.Normal Or Me.WindowState = FormWindowState.Maximized Then ' works if the user allowed to move the window by mouse or keyboard  ....
            Me.WindowState = FormWindowState.Minimized
        End If

    End Sub

    '-------------- Contextmenu ---------------
    Private Sub HandleContextMenu_Close()
        Me.Close()
    End Sub

    '-------------- End Contextmenu -----------

    Private Sub MyAutoscanRibbon1_ComboBoxSelectionChanged(aComboBoxIdentifier As MyAutoscanRibbon.ComboBoxIdentifier, iValue As Integer) Handles MyAutoscanRibbon1.ComboBoxSelectionChanged

        #Region "Resolution checking"
        ' While auto-feed is active and its resolution has been set, the resolution panel turns
        ' orange whenever the chosen DPI differs from m_iAutoFeedDPI_Original. Indexes 0 to 4 map
        ' to 100 to 400 DPI, and any other index falls back to 100.
        If aComboBoxIdentifier = MyAutoscanRibbon.ComboBoxIdentifier.Resolution And m_bAutoFeedGUI = True And m_bAutoFeedResolutionSet = True Then
            Dim resolution As Integer = ScanDPI.Scan_100

            Select Case iValue
                Case 0
                    resolution = ScanDPI.Scan_100
                Case 1
                    resolution = ScanDPI.Scan_150
                Case 2
                    resolution = ScanDPI.Scan_200
                Case 3
                    resolution = ScanDPI.Scan_300
                Case 4
                    resolution = ScanDPI.Scan_400
            End Select

            If resolution <> m_iAutoFeedDPI_Original Then
                MyAutoscanRibbon1.Panel_Resolution.BackColor = Color.Orange
            Else
                MyAutoscanRibbon1.Panel_Resolution.BackColor = Color.Transparent
            End If
        End If
        #End Region

        ' The filter choice adds flag bits to the default compression: nothing for index 0, +32
        ' for index 1 and +96 for index 2. With a default of 5 this gives 5, 37 and 101. The
        ' stored setting for index 2 is "3".
        Select Case aComboBoxIdentifier
            Case MyAutoscanRibbon.ComboBoxIdentifier.Filter
                Select Case iValue
                    Case 0 'Compressed (PKZIP)
                        m_toolboxHelper.SetSetting("Filter", "0")
                        m_iSaveAddParam = m_iDefaultCompression
                        CamControl1.SetSaveAddParam(m_iSaveAddParam)

                    Case 1 'Fish eye
                        m_toolboxHelper.SetSetting("Filter", "1")
                        m_iSaveAddParam = m_iDefaultCompression + 32
                        CamControl1.SetSaveAddParam(m_iSaveAddParam)

                    Case 2 'High contrast
                        m_toolboxHelper.SetSetting("Filter", "3")
                        m_iSaveAddParam = m_iDefaultCompression + 64 + 32
                        CamControl1.SetSaveAddParam(m_iSaveAddParam)

                End Select


            ' Each resolution index sets the DPI in the camera control, the save and auto-feed
            ' fields, and the stored setting. m_iSaveDPI is also the pixels-per-inch that
            ' PrintPage uses to size the printout.
            Case MyAutoscanRibbon.ComboBoxIdentifier.Resolution
                Select Case iValue
                    Case 0
                        'further down the chain lines Me.MyLandatorCam_SetSaveDPI(100) was called - but only if the camera was active
                        'We always need to set this in the dll
                        CamControl1.SetSaveDPI(100)
                        m_iSaveDPI = 100
                        m_iAutoFeedDPI = 100
                        m_toolboxHelper.SetSetting("Resolution", "100")
                    Case 1
                        'further down the chain lines Me.MyLandatorCam_SetSaveDPI(150) was called - but only if the camera was active
                        'We always need to set this in the dll
                        CamControl1.SetSaveDPI(150)
                        m_iSaveDPI = 150
                        m_iAutoFeedDPI = 150
                        m_toolboxHelper.SetSetting("Resolution", "150")
                    Case 2
                        'further down the chain lines Me.MyLandatorCam_SetSaveDPI(200) was called - but only if the camera was active
                        'We always need to set this in the dll
                        CamControl1.SetSaveDPI(200)
                        m_iSaveDPI = 200
                        m_iAutoFeedDPI = 200
                        m_toolboxHelper.SetSetting("Resolution", "200")
                    Case 3
                        'further down the chain lines Me.MyLandatorCam_SetSaveDPI(300) was called - but only if the camera was active
                        'We always need to set this in the dll
                        CamControl1.SetSaveDPI(300)
                        m_iSaveDPI = 300
                        m_iAutoFeedDPI = 300
                        m_toolboxHelper.SetSetting("Resolution", "300")
                    Case 4
                        'further down the chain lines Me.MyLandatorCam_SetSaveDPI(400) was called - but only if the camera was active
                        'We always need to set this in the dll
                        CamControl1.SetSaveDPI(400)
                        m_iSaveDPI = 400
                        m_iAutoFeedDPI = 400
                        m_toolboxHelper.SetSetting("Resolution", "400")
                End Select


            Case MyAutoscanRibbon.ComboBoxIdentifier.AutoWhiteBalance
                ' True makes the chosen mode be saved as a setting as well as applied.
                SetAutoWhiteBalance(iValue, True)
        End Select
    End Sub

    ''' <summary>
    ''' Applies a white balance mode as a pair of special-feature values for features 20 and 23:
    ''' (0,1) for mode 0, (1,1) for mode 1 and (1,0) for mode 2. Other modes change nothing.
    ''' bUpdateSetting False applies the mode without storing it.
    ''' </summary>
    Private Sub SetAutoWhiteBalance(iMode As Integer, bUpdateSetting As Boolean)
        Select Case iMode
            Case 0  'auto
                CamControl1.SetSpecialFeatures(20, 0)
                CamControl1.SetSpecialFeatures(23, 1)
                If bUpdateSetting Then
                    m_toolboxHelper.SetSetting("AutoWhiteBalance", "0")
                End If
            Case 1  'auto (no cast)
                CamControl1.SetSpecialFeatures(20, 1)
                CamControl1.SetSpecialFeatures(23, 1)
                If bUpdateSetting Then
                    m_toolboxHelper.SetSetting("AutoWhiteBalance", "1")
                End If
            Case 2  'keep
                CamControl1.SetSpecialFeatures(20, 1)
                CamControl1.SetSpecialFeatures(23, 0)
                If bUpdateSetting Then
                    m_toolboxHelper.SetSetting("AutoWhiteBalance", "2")
                End If
        End Select
    End Sub

    Private Sub MyAutoscanRibbon1_ShowFilenamedialog() Handles MyAutoscanRibbon1.ShowFilenamedialog
        ChangeFileNameDialog()
    End Sub

    Private Sub MyAutoscanRibbon1_TrackbarValueChanged(aTrackBarIdentifier As MyAutoscanRibbon.TrackbarIdentifier, iValue As Integer) Handles MyAutoscanRibbon1.TrackbarValueChanged
        Select Case aTrackBarIdentifier
            Case MyAutoscanRibbon.TrackbarIdentifier.ThumbnailSize
                ' Thumbnail size indexes 0, 1 and 2 map to list sizes 125, 180 and 240. The other
                ' trackbars pass their raw value to the selected page as a named command.
                Select Case iValue
                    Case 0
                        m_MultiDok.ChangeDocListSize(125)
                    Case 1
                        m_MultiDok.ChangeDocListSize(180)
                    Case 2
                        m_MultiDok.ChangeDocListSize(240)
                End Select
            Case MyAutoscanRibbon.TrackbarIdentifier.BorderRemoval
                m_MultiDok.SendPageCommand("BorderRemovalSet", iValue)
            Case MyAutoscanRibbon.TrackbarIdentifier.Brightness
                m_MultiDok.SendPageCommand("GammaCorrectionSet", iValue)

            Case MyAutoscanRibbon.TrackbarIdentifier.Saturation
                m_MultiDok.SendPageCommand("SaturationSet", iValue)
        End Select
    End Sub


    Private Sub Btn_Form_Help_Click(sender As Object, e As EventArgs) Handles Btn_Form_Help.Click
        m_ApplicationIntroForm.ShowDialog()
    End Sub


    ''' <summary>
    ''' Imports user-chosen files into the document list. A favourite, if given, supplies the start
    ''' folder, the file-type filter and whether imported files go to the recycle bin. Without one,
    ''' nothing is deleted.
    ''' </summary>
    Private Sub UserAction_OpenFileDialog(Optional aFavData As FavData = Nothing)
        Dim strDefaultPath As String = ""
        Dim iFavtype As Integer = -1
        Dim iFavDeleteFile As Integer = -1

        If aFavData IsNot Nothing Then
            strDefaultPath = aFavData.FavPath
            iFavtype = aFavData.FavType
            iFavDeleteFile = aFavData.DeleteImportedFile
        End If

        ' The camera stays deactivated while the dialog and import run, and is reactivated at the
        ' end even when the dialog is cancelled.
        SwitchCameraActive(False)
        Dim oFileDialog As New OpenFileDialog()
        oFileDialog.DefaultExt = ".tif"
        oFileDialog.Title = m_clsLanguage.GetText("docs_openfile_dialog_title", "Select file ...")
        oFileDialog.Multiselect = True
        If strDefaultPath.Length > 0 Then
            oFileDialog.InitialDirectory = strDefaultPath
        End If
        ' Filter indexes are 1-based: 1 tif, 2 pdf, 3 jpg, 4 png, 5 all. Both PDF favourite types
        ' use 2, and without a favourite the dialog keeps its default index.
        oFileDialog.Filter = "Tif-Files (*.tif)|*.tif*|Pdf-Files(*.pdf)|*.pdf|Jpg-Files (*.jpg)|*.jpg|Png-Files (*.png)|*.png|All files (*.*)|*.*"

        'set the filterIndex according the favourite type
        Select Case iFavtype
            Case FavData.E_FAVTYPE.FavTiff
                oFileDialog.FilterIndex = 1
            Case FavData.E_FAVTYPE.FavJpg
                oFileDialog.FilterIndex = 3
            Case FavData.E_FAVTYPE.FavPdf
                oFileDialog.FilterIndex = 2
            Case FavData.E_FAVTYPE.FavPdfPlus
                oFileDialog.FilterIndex = 2
        End Select

        If oFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim strNewDocIdentifier As String = ""

            StatusStrip1.Visible = True
            ' The progress maximum is the number of chosen files, and the bar moves one step
            ' before each file is imported.
            Me.ToolStripProgressBar1.Maximum = oFileDialog.FileNames.GetLength(0)
            Me.ToolStripProgressBar1.Value = 0

            Me.Cursor = Cursors.WaitCursor

            Dim deleteList As New List(Of String)
            For Each strFilename As String In oFileDialog.FileNames
                Dim strImportfromText As String = m_clsLanguage.GetText("status_import_text_label", "Importing")

                ToolStripStatusLabel1.Text = strImportfromText + " " + strFilename
                ToolStripStatusLabel2.Text = ""
                ToolStripStatusLabel3.Text = ""
                ToolStripStatusLabel4.Text = ""
                ToolStripProgressBar1.Increment(1)
                StatusStrip1.Refresh()

                Dim strNewFilename As String = ""

                Try
                    ' The file name without folder and extension, so "C:\scans\page1.tif" (or
                    ' "/scans/page1.tif") gives "page1". An empty result gets a generated name.
                    strNewFilename = IO.Path.GetFileNameWithoutExtension(strFilename)
                Catch ex As Exception
                End Try

                ' A file name that could not be read or came back empty gets a generated name
                ' instead.
                If strNewFilename.Length = 0 Then
                    strNewFilename = GenerateNewFilename("")
                End If

                strNewDocIdentifier = ""
                ' The identifier is cleared before each file, so after the loop it holds the last
                ' file's document. Only files for which AddFileSync returns 0 are queued for
                ' deletion.
                If m_MultiDok.AddFileSync(strFilename, strNewDocIdentifier, strNewFilename) = 0 Then
                    deleteList.Add(strFilename)
                End If


            Next

            'delete the files from the import-list
            If iFavDeleteFile = 1 Then
                'since we set this in the java-app (for not deleting the files directly when being onthego)
                'we should delete it to the recycle bin in this case when set in favourite
                For Each s2 As String In deleteList
                    DeleteFileToRecycleBin(Me, s2)
                Next


            End If

            Me.Cursor = Cursors.Default

            StatusStrip1.Visible = False
            ' After the import, the view scrolls to and checks the last imported document and
            ' switches the ribbon to the documents tab.
            m_MultiDok.CreateOrHighlightEmptyDocument(False)
            m_MultiDok.ScrollToItem(strNewDocIdentifier, True)
            m_MultiDok.CheckSingleDocument(strNewDocIdentifier)

            MyAutoscanRibbon1.TogglePagesTab(False, MyAutoscanRibbon.AutoscanRibbonTab.Docs)
        End If

        SwitchCameraActive(True)
    End Sub

    Private Sub LV_Print_and_Email_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles LV_Print_and_Email.MouseDoubleClick
        If m_bFastScan_LockDoubleClick Then
            Exit Sub
        End If

        ' Index 0 is Import, 1 Save, 2 Print and 3 E-mail. An item with an empty ImageKey runs no
        ' action.
        If LV_Print_and_Email.SelectedItems.Count = 1 And e.Button = MouseButtons.Left Then
            Dim strFastActionDocIdentifier As String = ""

            ' The fast path excludes Import (index 0) and stores the item's index as the fast-scan
            ' mode. Favourites use 10 instead, so the scan run can tell the two sources apart.
            If m_MultiDok.IsFastActionOK(strFastActionDocIdentifier) And LV_Print_and_Email.SelectedItems(0).ImageKey <> "" And LV_Print_and_Email.SelectedItems(0).Index <> 0 And CamControl1.GetConnectionStatus() = SC_MVCAM1Lib.SCConnectionStatus.ccConnected And m_iCamArmStatus = 0 Then
                m_strFastScan_DocIdentifier = strFastActionDocIdentifier
                m_iFastScan_Mode = LV_Print_and_Email.SelectedItems(0).Index
                Me.Cursor = Cursors.WaitCursor
                m_bFastScan_LockDoubleClick = True
                DoSnapshot(False, False)
                ResetRibbonButtons()
            Else
                m_strFastScan_DocIdentifier = ""
                m_iFastScan_Mode = -1

                Select Case LV_Print_and_Email.SelectedItems(0).Index
                    Case 0 'Import
                        If LV_Print_and_Email.SelectedItems(0).ImageKey <> "" Then
                            UserAction_OpenFileDialog()
                        End If
                    Case 1 'Save
                        If LV_Print_and_Email.SelectedItems(0).ImageKey <> "" Then
                            UserAction_SaveAs()
                        End If
                    Case 2 'Print
                        If LV_Print_and_Email.SelectedItems(0).ImageKey <> "" Then
                            UserAction_Print()
                        End If
                    Case 3 'E-mail
                        If LV_Print_and_Email.SelectedItems(0).ImageKey <> "" Then
                            UserAction_SendMail()
                        End If
                End Select
            End If
        End If
    End Sub

    '------------------ FLYOUTS -----------------

    Private Sub ShowTrashbox()
        ' Shows the trashbox dialog modally. Restoring documents refreshes the list and scrolls to
        ' the last restored one. Otherwise a clear request empties the trashbox, and the dialog is
        ' then disposed.
        Dim tmp_frmTrashboxRestore As New frmTrashboxRestore(m_clsLanguage, m_toolboxHelper, m_EasyGUI, Me)
        tmp_frmTrashboxRestore.ShowDialog(Me)
        If tmp_frmTrashboxRestore.m_bDocumentsRestored Then
            m_MultiDok.FullRefresh()
            m_MultiDok.CreateOrHighlightEmptyDocument(False)
            m_MultiDok.ScrollToItem(tmp_frmTrashboxRestore.m_strLastRestoredDocIdentifier, True)
        ElseIf tmp_frmTrashboxRestore.m_bClearTrashbox Then
            m_toolboxHelper.ClearTrashbox()
            m_toolboxHelper.Cleanup()
        End If

        tmp_frmTrashboxRestore.Hide()
        tmp_frmTrashboxRestore.Close()
        tmp_frmTrashboxRestore.Dispose()
        tmp_frmTrashboxRestore = Nothing
    End Sub

    Private Sub LV_Favourites_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LV_Favourites.SelectedIndexChanged
        ' Selecting one favourite makes it the auto-export profile and shows its name on the
        ' autosave button. With no selection the previous profile stays in place.
        If LV_Favourites.SelectedItems.Count = 1 Then
            m_AutoExportProfile = LV_Favourites.SelectedItems(0).Tag
            MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.ToggleButtonTextSecondLine = m_AutoExportProfile.FavName
            MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.UpdateButton()
            MyAutoscanRibbon1.ARTButton_Sceye_AutoSave.AdditionalData = LV_Favourites.SelectedItems(0).Tag
        End If
    End Sub


End Class
