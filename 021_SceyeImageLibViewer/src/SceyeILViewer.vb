' Hosts a page viewer control that shows a multi-page image document as a thumbnail list next to a
' zoomable main view, where the user can copy, cut, paste, delete, rotate, crop, print and save
' pages. Loading and saving start in clsFileManagement, which raises events that this control
' answers by calling clsImageProcessing, so the control links the two. Page work itself is done by
' clsImageProcessing on ListView1 and ImageList1. A dirty flag records unsaved edits, and a lock
' flag keeps zoom events from resharpening while code changes the view or while rotate or crop
' mode is on. Text for menus, dialogs and warnings comes from the host through two translation
' events, with built-in English fallbacks.
Imports System.Runtime.InteropServices
Imports System.Text
Imports Cyotek.Windows.Forms
Imports SceyeImageLibViewer.clsFileManagement
Imports SceyeImageLibViewer.clsImageProcessing

Public Class SceyeILViewer

    ''' <summary>
    ''' Win32 SendMessage with plain Int32 arguments, used here only to set the list view's icon
    ''' spacing, which the managed ListView does not expose.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)> _
    Private Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As Int32

    End Function


    Private Const LVM_FIRST As Int32 = 4096
    ''' <summary>
    ''' Win32 list view message number 4149, computed as 4096 + 53.
    ''' </summary>
    Private Const LVM_SETICONSPACING As Int32 = (LVM_FIRST + 53)

    ''' <summary>
    ''' Packs the horizontal spacing into the low word and the vertical spacing into the high word
    ''' of lParam, so (120, 120) sends 120 + 120 * 65536 = 7864440. Refresh redraws the thumbnails
    ''' with the new spacing.
    ''' </summary>
    Private Sub SetSpacing(ByVal x As Int16, ByVal y As Int16)
        SendMessage(ListView1.Handle, LVM_SETICONSPACING, 0, x + (y * 65536))
        ListView1.Refresh()
    End Sub

    ''' <summary>
    ''' The host fills strTranslation by reference. Callers treat an empty, blank or (in
    ''' GetLangList) Nothing result as "no translation" and fall back to English text.
    ''' </summary>
    Public Event GetTranslation(ByVal strToken As String, ByRef strTranslation As String)
    ''' <summary>
    ''' Second translation channel, used for the menu texts, the resize dialog title and GetText.
    ''' GetTranslation serves the language list and the page count warning.
    ''' </summary>
    Public Event GetLngTranslation(ByVal strToken As String, ByRef strTranslation As String)

    ''' <summary>
    ''' Raises Cleanup, SplitTifFile, LoadThumbnails, SelectAfterLoad, EvtSave and WriteLog, which
    ''' the handlers below turn into calls on m_clsImageProcessing.
    ''' </summary>
    Private WithEvents m_clsFileManagement As clsFileManagement
    Private WithEvents m_clsImageProcessing As clsImageProcessing


    ''' <summary>
    ''' One-second timer that shows or hides the large-document warning label.
    ''' </summary>
    Private WithEvents m_tmrWarn As Timer


    ''' <summary>
    ''' While True, ImageBox1_Zoomed returns at once, so zoom changes made by code or during
    ''' rotation do not trigger a resharpen.
    ''' </summary>
    Private m_bLockResharpening As Boolean
    ''' <summary>
    ''' Set after append, paste, cut, delete and committed rotation or crop; cleared by open, load,
    ''' a successful Clear and a successful save. Exposed as IsDirty.
    ''' </summary>
    Private m_bDirty As Boolean
    ''' <summary>
    ''' Working angle in degrees for the rotate panel. It is loaded from the stored page rotation
    ''' when the panel opens or closes and changed by RotateLeft and RotateRight.
    ''' </summary>
    Private m_iRotation As Integer

    Private m_WriteLogfile As clsWriteLogfile

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Log file in the user's temp folder; the two processing classes also write here through
        ' their WriteLog events.
        m_WriteLogfile = New clsWriteLogfile(My.Computer.FileSystem.SpecialDirectories.Temp & "\SceyeImageLibViewer.log")

        m_WriteLogfile.AddLogEntry("Init SceyeImageLibViewer")

        ' Image processing is created before file management, so that the processing object exists
        ' when file management events arrive and call into it.
        m_clsImageProcessing = New clsImageProcessing
        m_clsFileManagement = New clsFileManagement(Me)
        ' Icons get 120-pixel spacing, 20 more than the 100-pixel tile size, leaving room between
        ' thumbnails.
        SetSpacing(120, 120)
        ListView1.TileSize = New Size(100, 100)

        ImageBox1.AutoCenter = True

        m_bLockResharpening = False
        m_bDirty = False

        m_tmrWarn = New Timer
        m_tmrWarn.Interval = 1000
        ' Enabled right away, so the warning check runs every second for the life of the control.
        m_tmrWarn.Enabled = True

    End Sub

    ''' <summary>
    ''' Lets the user pick a file through clsFileManagement and returns that class's result
    ''' unchanged. The dirty flag is cleared whatever the result.
    ''' </summary>
    Public Function OpenFile(ByVal strStartFolder As String) As Integer

        m_WriteLogfile.AddLogEntry("OpenFile: " & strStartFolder)

        Dim iRetVal As Integer = -1

        Me.Cursor = Cursors.WaitCursor

        iRetVal = m_clsFileManagement.OpenFileDialog(strStartFolder)

        Me.Cursor = Cursors.Default

        m_bDirty = False

        ' Closes any open crop or rotate panel without rebuilding the list. Both toggles do
        ' nothing when the list is empty or has no selection.
        Call ToggleCrop(False, False)
        Call ToggleRotate(False, False)

        Return iRetVal

    End Function
    ''' <summary>
    ''' Same flow as OpenFile, but loads the named file directly with no dialog.
    ''' </summary>
    Public Function LoadFile(ByVal strFilename As String) As Integer

        m_WriteLogfile.AddLogEntry("LoadFile: " & strFilename)

        Dim iRetVal As Integer = -1

        Me.Cursor = Cursors.WaitCursor

        iRetVal = m_clsFileManagement.OpenFile(strFilename)

        Me.Cursor = Cursors.Default

        m_bDirty = False

        Call ToggleCrop(False, False)
        Call ToggleRotate(False, False)

        Return iRetVal

    End Function
    ''' <summary>
    ''' Returns 0 and clears the dirty flag only when clsFileManagement.Clear reports success.
    ''' Otherwise returns -1 and keeps the flag.
    ''' </summary>
    Public Function Clear() As Integer

        Dim iRetVal As Integer = -1

        If m_clsFileManagement.Clear() Then
            m_bDirty = False
            iRetVal = 0
        End If

        Return iRetVal

    End Function

    ''' <summary>
    ''' Adds one page from a named shared-memory block with the given size, bit depth and DPI.
    ''' Returns the processing class's result, where 0 means the page was added.
    ''' </summary>
    Public Function AppendImageFromSharedMem(ByVal strSharedMemName As String, _
                                            ByVal iWidth As Integer, _
                                            ByVal iHeight As Integer, _
                                            ByVal iBPP As Integer, _
                                            ByVal iDPI As Integer) As Integer

        Dim iRetVal As Integer = -1

        ' Panels are closed first so the new page is not added while the list is disabled by crop
        ' or rotate mode.
        Call ToggleCrop(False, False)
        Call ToggleRotate(False, False)

        iRetVal = m_clsImageProcessing.AppendFromSharedMemory(strSharedMemName, iWidth, iHeight, iBPP, iDPI, ListView1, ImageList1)
        If iRetVal = 0 Then
            ' After a successful append, the selected thumbnail is scrolled into view.
            If ListView1.SelectedItems.Count = 1 Then
                ListView1.SelectedItems(0).EnsureVisible()
            End If
            m_bDirty = True
        End If

        Return iRetVal

    End Function

    ''' <summary>
    ''' The options string is parsed into SaveOptions, an empty or blank OCR language is replaced by
    ''' "de", and the options are turned back into a string for clsFileManagement.Save.
    ''' </summary>
    Public Function Save(ByVal strFilename As String, ByVal strSaveOptions As String) As Integer

        Dim iRetVal As Integer = -1

        Me.Cursor = Cursors.WaitCursor


        m_WriteLogfile.AddLogEntry("SaveFile: " & strFilename & ", strSaveOptions: " & strSaveOptions)

        Dim aSaveOptions As New SaveOptions(strSaveOptions)

        If aSaveOptions.OCRLanguage.Trim().Length = 0 Then
            aSaveOptions.OCRLanguage = "de"
        End If

        iRetVal = m_clsFileManagement.Save(strFilename, aSaveOptions.ToString())

        Me.Cursor = Cursors.Default

        ' Cleared only when the save succeeded.
        If iRetVal >= 0 Then m_bDirty = False

        Return iRetVal

    End Function

    ''' <summary>
    ''' Returns -1 unless exactly one thumbnail is selected. The page index comes from the item's
    ''' Tag struct rather than its list position.
    ''' </summary>
    Private Function CopySelectedPageToClipboard() As Integer

        Dim iRetVal As Integer = -1

        If ListView1.SelectedItems.Count = 1 Then
            Dim structItem As ListViewItemStruct = CType(ListView1.SelectedItems.Item(0).Tag, ListViewItemStruct)
            iRetVal = m_clsImageProcessing.CopyToClipboard(structItem.iPageIndex)
        End If

        Return iRetVal

    End Function

    Public ReadOnly Property IsDirty() As Boolean
        Get
            Return m_bDirty
        End Get
    End Property

    ''' <summary>
    ''' Counts list view items, so it gives the same value as GetPageCount.
    ''' </summary>
    Public ReadOnly Property PageCount() As Integer
        Get
            Return ListView1.Items.Count
        End Get
    End Property


    ''' <summary>
    ''' Passed straight through to clsFileManagement; there is no getter.
    ''' </summary>
    Public WriteOnly Property DefaultExtension() As String
        Set(ByVal value As String)
            m_clsFileManagement.DefaultExtension = value
        End Set
    End Property

    Public ReadOnly Property Filename() As String
        Get
            Return m_clsFileManagement.InputFilename
        End Get
    End Property

    ''' <summary>
    ''' Returns the nine OCR language codes sorted alphabetically: DE, EN, ES, FR, IT, NL, PL, RU,
    ''' TR.
    ''' </summary>
    Private Function GetInternalLangTokens() As List(Of String)

        Dim tempList As New List(Of String)

        tempList.Add("NL")
        tempList.Add("EN")
        tempList.Add("FR")
        tempList.Add("DE")
        tempList.Add("IT")
        tempList.Add("PL")
        tempList.Add("RU")
        tempList.Add("ES")
        tempList.Add("TR")
        tempList.Sort()

        Return tempList

    End Function

    ''' <summary>
    ''' Builds one "CODE - Name" entry per language code, in sorted code order. The name comes from
    ''' GetTranslation with the key "FrmSoftwareSettings_OCRLanguage_" plus the code, and the
    ''' English fallback is used when the host returns Nothing or blank text. For DE with no
    ''' translation, the entry is "DE - German".
    ''' </summary>
    Public Function GetLangList() As List(Of String)

        Dim tempList As New List(Of String)
        Dim langList As List(Of String)
        langList = GetInternalLangTokens()
        Dim strLangEntry As String
        Dim strLang As String

        For Each strlang In langList

            Dim strtemp = ""
            RaiseEvent GetTranslation("FrmSoftwareSettings_OCRLanguage_" & strlang, strtemp)

            Dim bUseDefaultTexts As Boolean = False

            If strtemp Is Nothing Then
                bUseDefaultTexts = True
            ElseIf strtemp.Trim().Length = 0 Then
                bUseDefaultTexts = True
            End If

            ' English fallback names, chosen by language code.
            If bUseDefaultTexts Then

                Select Case strlang
                    Case "BG"
                        strtemp = "Bulgarian"
                    Case "HR"
                        strtemp = "Croatian"
                    Case "CZ"
                        strtemp = "Czech"
                    Case "DK"
                        strtemp = "Danish"
                    Case "NL"
                        strtemp = "Dutch"
                    Case "EN"
                        strtemp = "English"
                    Case "EE"
                        strtemp = "Estonian"
                    Case "FI"
                        strtemp = "Finish"
                    Case "FR"
                        strtemp = "French"
                    Case "DE"
                        strtemp = "German"
                    Case "HU"
                        strtemp = "Hungarian"
                    Case "IT"
                        strtemp = "Italian"
                    Case "LV"
                        strtemp = "Latvian"
                    Case "LT"
                        strtemp = "Lithuanian"
                    Case "PL"
                        strtemp = "Polish"
                    Case "PT"
                        strtemp = "Portuguese"
                    Case "RO"
                        strtemp = "Romanian"
                    Case "RU"
                        strtemp = "Russian"
                    Case "RS"
                        strtemp = "Serbian"
                    Case "SI"
                        strtemp = "Slovenian"
                    Case "ES"
                        strtemp = "Spanish"
                    Case "SE"
                        strtemp = "Swedish"
                    Case "TR"
                        strtemp = "Turkish"
                    Case "UA"
                        strtemp = "Ukrainian"
                    Case "NO"
                        strtemp = "Norwegian"
                End Select
            End If

            ' A code with no case in the Select gets an empty name, giving for example "XX - ".
            strLangEntry = strlang & " - " & strtemp

            tempList.Add(strLangEntry)
        Next


        Return tempList

    End Function



    ''' <summary>
    ''' For the selected page, redraws the main view at every whole angle from 0 to 360 inclusive
    ''' (361 renders), each time disposing the previous bitmap. It does nothing unless exactly one
    ''' thumbnail is selected and an image is shown, and always returns 0.
    ''' </summary>
    Public Function TestRotation() As Integer

        If ListView1.SelectedItems.Count = 1 Then
            For j As Integer = 0 To 360
                If Not ImageBox1.Image Is Nothing Then
                    ImageBox1.Image.Dispose()


                    ImageBox1.Image = m_clsImageProcessing.GetRotatedMediumBitmap(ListView1.SelectedIndices(0), j)
                    ImageBox1.ZoomToFit()

                    ImageBox1.Refresh()


                End If
            Next
        End If


        Return 0

    End Function

    ''' <summary>
    ''' Handles the Cleanup event: empties the thumbnails and their images, disposes and detaches
    ''' the main bitmap, then clears the processing object's page data.
    ''' </summary>
    Private Sub m_clsFileManagement_Cleanup() Handles m_clsFileManagement.Cleanup

        ListView1.Items.Clear()
        ImageList1.Images.Clear()
        If Not (ImageBox1.Image Is Nothing) Then
            ImageBox1.Image.Dispose()
            ImageBox1.Image = Nothing
        End If


        m_clsImageProcessing.Clear()

    End Sub

    ''' <summary>
    ''' Handles the EvtSave event: the actual save is done by the processing object, and its result
    ''' goes back to clsFileManagement through the ByRef iRetVal.
    ''' </summary>
    Private Sub m_clsFileManagement_EvtSave(ByVal strFilename As String, ByVal strSaveOptions As String, ByRef iRetVal As Integer) Handles m_clsFileManagement.EvtSave

        iRetVal = m_clsImageProcessing.Save(strFilename, strSaveOptions)

    End Sub

    ''' <summary>
    ''' Handles the LoadThumbnails event: fills ListView1 and ImageList1 from the pages in the
    ''' temporary folder.
    ''' </summary>
    Private Sub m_clsFileManagement_LoadThumbnails(ByVal strTempDirectory As String, _
                                                  ByVal iPageCount As Integer) Handles m_clsFileManagement.LoadThumbnails

        m_clsImageProcessing.LoadThumbnails(strTempDirectory, _
                                              iPageCount, _
                                              ListView1, _
                                              ImageList1)

    End Sub

    ''' <summary>
    ''' Handles the SelectAfterLoad event: selecting item 0 raises SelectedIndexChanged, which loads
    ''' that page into the main view.
    ''' </summary>
    Private Sub m_clsFileManagement_SelectAfterLoad() Handles m_clsFileManagement.SelectAfterLoad
        If ListView1.Items.Count > 0 Then
            ListView1.Items(0).Selected = True
            ListView1.EnsureVisible(0)
        End If
    End Sub

    ''' <summary>
    ''' Handles the SplitTifFile event: the processing object fills in the ByRef temp folder and
    ''' page count, which go back to clsFileManagement.
    ''' </summary>
    Private Sub m_clsFileManagement_SplitTifFile(ByVal strFilename As String, _
                                                ByRef strUniqueTempDirectory As String, _
                                                ByRef iPageCount As Integer) Handles m_clsFileManagement.SplitTifFile

        m_clsImageProcessing.SplitTifFile(strFilename, _
                                             iPageCount, _
                                             strUniqueTempDirectory)
    End Sub

    Private Sub m_clsImageProcessing_LoadProgress(ByVal iCurrent As Integer, ByVal iMaximum As Integer) Handles m_clsImageProcessing.LoadProgress


        ' Shows a counter only for loads of more than 10 pages and only before the last one. Page
        ' 5 of 40 shows "5 / 40", 40 of 40 clears the text, and a load of 8 pages never shows it.
        ' DoEvents lets the text repaint during the load.
        If (iCurrent <> iMaximum) And (iMaximum > 10) Then

            ImageBox1.Text = iCurrent & " / " & iMaximum
            ImageBox1.Refresh()
            Application.DoEvents()
        Else
            ImageBox1.Text = ""
        End If


    End Sub


    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown

    End Sub

    ''' <summary>
    ''' Runs only with exactly one selected item that has a Tag. The wait cursor is reset at the end
    ''' either way.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        Me.Cursor = Cursors.WaitCursor


        If ListView1.SelectedItems.Count = 1 Then

            ' Fonts are rebuilt on each selection change: a normal one and a bold one a point
            ' larger for the selected item.
            Dim aFont As New Drawing.Font(ListView1.Font.Name, ListView1.Font.Size)
            Dim aFont_bold As New Drawing.Font(ListView1.Font.Name, ListView1.Font.Size + 1, FontStyle.Bold)

            If ListView1.SelectedItems(0).Tag IsNot Nothing Then
                ' The lock is held while UpdateMainView runs, so zoom events it raises do not
                ' start a resharpen.
                m_bLockResharpening = True
                m_clsImageProcessing.UpdateMainView(ListView1, ImageBox1)
                m_bLockResharpening = False

                ' Labels every thumbnail with its 1-based number; the selected third page reads
                ' "<< 3 >>" in bold.
                For i As Integer = 0 To ListView1.Items.Count - 1
                    If i = ListView1.SelectedIndices(0) Then
                        ListView1.Items(i).Text = "<< " & i + 1 & " >>"
                        ListView1.Items(i).Font = aFont_bold
                    Else
                        ListView1.Items(i).Text = i + 1
                        ListView1.Items(i).Font = aFont
                    End If
                Next i
                ' A new selection closes the rotate panel without a list rebuild.
                Call ToggleRotate(False, False)
            End If
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub ImageBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ImageBox1.KeyDown

        ' Ctrl+Up zooms in and Ctrl+Down zooms out. Plain arrow keys scroll the view by one
        ' SmallChange, and Ctrl+R opens the rotate panel when one page is selected.
        If e.Control And Not e.Shift And Not e.Alt Then
            If e.KeyCode = Keys.Up Then
                ImageBox1.ZoomIn()
            ElseIf e.KeyCode = Keys.Down Then
                ImageBox1.ZoomOut()
            End If
        End If


        If Not e.Control And Not e.Shift And Not e.Alt Then
            Dim aVScroll As ScrollControl.VScrollProperties = ImageBox1.VerticalScroll
            Dim aHScroll As ScrollControl.HScrollProperties = ImageBox1.HorizontalScroll
            If e.KeyCode = Keys.Up Then
                aVScroll.Value = aVScroll.Value - aVScroll.SmallChange
            ElseIf e.KeyCode = Keys.Down Then
                aVScroll.Value = aVScroll.Value + aVScroll.SmallChange
            ElseIf e.KeyCode = Keys.Left Then
                aHScroll.Value = aHScroll.Value - aHScroll.SmallChange
            ElseIf e.KeyCode = Keys.Right Then
                aHScroll.Value = aHScroll.Value + aHScroll.SmallChange
            End If
        End If

        If e.KeyCode = Keys.R And e.Control And Not e.Shift And Not e.Alt Then
            If ListView1.SelectedItems.Count = 1 Then
                ToggleRotate(True, False)
            End If
        End If

    End Sub


    ''' <summary>
    ''' The wheel rotates the page only while the rotate panel is shown: up turns it left by 1
    ''' degree and down turns it right by 1 degree.
    ''' </summary>
    Private Sub ImageBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ImageBox1.MouseWheel

        If e.Delta > 0 Then

            If TableLayoutPanel2.Visible Then
                RotateLeft(1)
            End If

        ElseIf e.Delta < 0 Then

            If TableLayoutPanel2.Visible Then
                RotateRight(1)
            End If

        End If

    End Sub

    Private Sub ImageBox1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageBox1.SizeChanged

    End Sub

    ''' <summary>
    ''' Resharpens the shown page once after the first zoom. It copies the page index into a new tag
    ''' with bFullReload set, so later zoom events return early until the tag is replaced. It is
    ''' skipped while resharpening is locked or the view has no tag.
    ''' </summary>
    Private Sub ImageBox1_Zoomed(ByVal sender As Object, ByVal e As Cyotek.Windows.Forms.ImageBoxZoomEventArgs) Handles ImageBox1.Zoomed

        If m_bLockResharpening Then
            Exit Sub
        End If

        Dim structItem As ListViewItemStruct


        If ImageBox1.Tag IsNot Nothing Then
            structItem = CType(ImageBox1.Tag, ListViewItemStruct)
            If structItem.bFullReload = False Then

                Dim tempStruct As New ListViewItemStruct

                tempStruct.bFullReload = True
                tempStruct.iPageIndex = structItem.iPageIndex
                ImageBox1.Tag = tempStruct


                Me.Cursor = Cursors.WaitCursor
                m_clsImageProcessing.Resharpen(ImageBox1, tempStruct.iPageIndex, e.NewZoom)
                Me.Cursor = Cursors.Default
            End If
        End If


    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening


        'no crop or rotate panel visible and at least 1 page present in listview
        If TableLayoutPanel2.Visible Or TableLayoutPanel3.Visible Or ListView1.Items.Count = 0 Then
            e.Cancel = True
            Exit Sub
        End If

        ' Page-level items need exactly one selected page; paste depends only on whether the
        ' processing object reports clipboard data.
        If ListView1.SelectedItems.Count = 1 Then

            CopyToolStripMenuItem.Enabled = True
            CutToolstripMenuItem.Enabled = True
            DeletePageToolStripMenuItem.Enabled = True
            CopyImageToClipboardToolStripMenuItem.Enabled = True
            RotatePageToolStripMenuItem.Enabled = True
            CropToolStripMenuItem.Enabled = True
        Else
            CopyToolStripMenuItem.Enabled = False
            CutToolstripMenuItem.Enabled = False
            DeletePageToolStripMenuItem.Enabled = False
            CopyImageToClipboardToolStripMenuItem.Enabled = False
            RotatePageToolStripMenuItem.Enabled = False
            CropToolStripMenuItem.Enabled = False
        End If

        If m_clsImageProcessing.IsClipboardFileAvailable Then
            PasteToolstripMenuItem.Enabled = True
        Else
            PasteToolstripMenuItem.Enabled = False
        End If


    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click

        Me.Cursor = Cursors.WaitCursor

        If ListView1.SelectedItems.Count = 1 Then
            CopySelectedPageToClipboard()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub PasteToolstripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolstripMenuItem.Click

        Me.Cursor = Cursors.WaitCursor

        ' With no selection, -1 is passed as the paste position; otherwise the selected index is
        ' passed. Any non-negative result marks the document dirty.
        If ListView1.SelectedItems.Count = 0 Then
            Dim iRetVal As Integer = m_clsImageProcessing.PasteFromClipboard(-1, ListView1, ImageList1)
            If iRetVal >= 0 Then
                m_bDirty = True
            End If
        Else
            Dim iRetVal As Integer = m_clsImageProcessing.PasteFromClipboard(ListView1.SelectedIndices(0), ListView1, ImageList1)
            If iRetVal >= 0 Then
                m_bDirty = True
            End If
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub CutToolstripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolstripMenuItem.Click

        Me.Cursor = Cursors.WaitCursor

        If ListView1.SelectedItems.Count = 1 Then
            ' The index is captured before the copy, so the same page is deleted and reselection
            ' can use it. Nothing is deleted unless the copy returned a non-negative result.
            Dim iPageIndex As Integer = ListView1.SelectedIndices(0)
            If CopySelectedPageToClipboard() >= 0 Then
                Dim iRetVal As Integer = m_clsImageProcessing.DeletePage(iPageIndex, ListView1, ImageList1)
                If iRetVal >= 0 Then
                    m_bDirty = True
                    SelectNextPageAfterDelete(iPageIndex)
                End If
            End If
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub CopyImageToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyImageToClipboardToolStripMenuItem.Click

        Me.Cursor = Cursors.WaitCursor

        If ListView1.SelectedItems.Count = 1 Then
            m_clsImageProcessing.CopyImageToClipboard(ListView1.SelectedIndices(0))
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Selects the page that moved into the deleted slot, or the last page when the last one was
    ''' removed. For example, deleting index 4 of 5 pages leaves 4 pages and selects index 3. With
    ''' no pages left, the main image is disposed, removed and repainted instead.
    ''' </summary>
    Private Sub SelectNextPageAfterDelete(ByVal iPageIndex As Integer)

        If ListView1.Items.Count > 0 Then

            ' Every item is deselected first, so only one item ends up selected.
            For i As Integer = 0 To ListView1.Items.Count - 1
                ListView1.Items(i).Selected = False
            Next

            If iPageIndex < ListView1.Items.Count Then
                ListView1.Items(iPageIndex).Selected = True
            Else
                ListView1.Items(ListView1.Items.Count - 1).Selected = True
            End If

            If ListView1.Items.Count = 0 Then
                If ImageBox1.Image IsNot Nothing Then
                    ImageBox1.Image.Dispose()
                    ImageBox1.Refresh()
                End If
            End If
        Else
            If ImageBox1.Image IsNot Nothing Then
                ImageBox1.Image.Dispose()
                ImageBox1.Image = Nothing
                ImageBox1.Refresh()
            End If
        End If


    End Sub

    Private Sub DeletePageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeletePageToolStripMenuItem.Click

        DeleteSelectedPage()

    End Sub

    ''' <summary>
    ''' Ignored while the rotate or crop panel is shown. Reselection runs even when the delete
    ''' fails, so the view still shows a valid page.
    ''' </summary>
    Private Sub DeleteSelectedPage()

        If TableLayoutPanel2.Visible Or TableLayoutPanel3.Visible Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        If ListView1.SelectedItems.Count = 1 Then
            Dim iPageIndex As Integer = ListView1.SelectedIndices(0)
            Dim iRetVal As Integer = m_clsImageProcessing.DeletePage(iPageIndex, ListView1, ImageList1)
            If iRetVal >= 0 Then
                m_bDirty = True
            End If

            SelectNextPageAfterDelete(iPageIndex)

        End If

        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Sets the button text to five lines: the percentage, a blank line, the pixel size, then the
    ''' size in cm and in inches, each to one decimal. Centimetres are inches times 2.54.
    ''' </summary>
    Private Sub SetButtonResizeText(ByRef aButton As System.Windows.Forms.Button, ByVal iResizePercent As Integer, ByVal w As Integer, ByVal h As Integer, ByVal w_in As Double, ByVal h_in As Double)

        Dim w_cm As Double = w_in * 2.54
        Dim h_cm As Double = h_in * 2.54

        Dim strTemp As New StringBuilder

        strTemp.AppendLine(iResizePercent & " %")
        strTemp.AppendLine("")
        strTemp.AppendLine(w & " x " & h)
        strTemp.AppendLine(w_cm.ToString("F1") & " cm x " & h_cm.ToString("F1") & " cm")
        strTemp.AppendLine(w_in.ToString("F1") & " in x " & h_in.ToString("F1") & " in")

        aButton.Text = strTemp.ToString()

    End Sub

    ''' <summary>
    ''' Handles QueryResizeValue: shows the resize dialog and writes the chosen percentage into the
    ''' ByRef iResizePercent. A DPI of 0 is treated as 300. At 300 DPI, 2480 x 3508 pixels is 8.27 x
    ''' 11.69 in, or 21.0 x 29.7 cm. The 70% button then shows 1736 x 2456.
    ''' </summary>
    Private Sub m_clsImageProcessing_QueryResizeValue(ByVal iWidth As UInt32, ByVal iHeight As UInt32, ByVal iDPI As UInt32, ByRef iResizePercent As Integer) Handles m_clsImageProcessing.QueryResizeValue

        Dim frm As New frmQueryResize

        If iDPI = 0 Then
            iDPI = 300
        End If

        Dim w_in As Double = CDbl(iWidth) / CDbl(iDPI)
        Dim h_in As Double = CDbl(iHeight) / CDbl(iDPI)

        SetButtonResizeText(frm.Button4, 100, CInt(iWidth), CInt(iHeight), w_in, h_in)
        SetButtonResizeText(frm.Button3, 70, CInt(CDbl(iWidth) * 0.7), CInt(CDbl(iHeight) * 0.7), w_in * 0.7, h_in * 0.7)
        SetButtonResizeText(frm.Button2, 30, CInt(CDbl(iWidth) * 0.3), CInt(CDbl(iHeight) * 0.3), w_in * 0.3, h_in * 0.3)
        SetButtonResizeText(frm.Button1, 10, CInt(CDbl(iWidth) * 0.1), CInt(CDbl(iHeight) * 0.1), w_in * 0.1, h_in * 0.1)



        ' The dialog is centred horizontally on the mouse, limited first to 0 and then to the
        ' screen width minus the dialog width, and placed so its bottom is 20 pixels above the
        ' cursor.
        Dim p As System.Drawing.Point = Control.MousePosition
        Dim rect As System.Drawing.Rectangle = Screen.GetBounds(p)
        Dim sBounds As Integer = rect.Width
        Dim iHalfWidth As Integer = CInt(frm.Width / 2)
        Dim iCorrectedLocation As Integer = Math.Max(0, p.X - iHalfWidth)
        iCorrectedLocation = Math.Min(sBounds - frm.Width, iCorrectedLocation)

        frm.Location = New Drawing.Point(iCorrectedLocation, Control.MousePosition.Y - frm.Height - 20)

        Dim strTitleText As String = ""
        RaiseEvent GetLngTranslation("FrmQueryResize_Title_Text", strTitleText)
        If strTitleText.Trim().Length = 0 Then
            strTitleText = "set size of image being copied to clipboard"
        End If
        frm.Text = strTitleText


        frm.ShowDialog(Me)

        ' If the dialog is not confirmed, iResizePercent keeps the value it came in with.
        If frm.m_bOK Then
            iResizePercent = frm.m_iResizePercent
        End If


    End Sub

    Public Function GetPageBitmap(ByVal iPageIndex As Integer) As System.Drawing.Bitmap

        Dim oRetVal As System.Drawing.Bitmap = Nothing
        oRetVal = m_clsImageProcessing.GetPageBitmap(iPageIndex)

        Return oRetVal

    End Function

    ''' <summary>
    ''' With a printer name given, the processing object is called with page range and copies all
    ''' -1. With a blank name, a print dialog sets the printer, range and copies first. Cancelling
    ''' that dialog leaves the name blank, so nothing prints and -1 is returned. An empty document
    ''' always returns -1.
    ''' </summary>
    Public Function Print(ByVal strPrinterName As String) As Integer

        Dim iRetVal As Integer = -1

        Dim iFromPage As Integer = -1
        Dim iToPage As Integer = -1
        Dim iCopies As Integer = -1

        If ListView1.Items.Count > 0 Then

            If strPrinterName.Trim().Length = 0 Then
                'first show printdialog

                Dim PrintDialog1 As New PrintDialog

                PrintDialog1.AllowCurrentPage = True
                PrintDialog1.AllowPrintToFile = False
                PrintDialog1.AllowSelection = False
                PrintDialog1.AllowSomePages = True

                ' The dialog's initial range is the selected page (index 2 gives pages 3 to 3), or
                ' every page when no single page is selected.
                If ListView1.SelectedItems.Count = 1 Then

                    PrintDialog1.PrinterSettings.FromPage = (ListView1.SelectedIndices(0) + 1)
                    PrintDialog1.PrinterSettings.ToPage = (ListView1.SelectedIndices(0) + 1)

                Else
                    PrintDialog1.PrinterSettings.FromPage = 1
                    PrintDialog1.PrinterSettings.ToPage = ListView1.Items.Count
                End If

                PrintDialog1.PrinterSettings.MinimumPage = 1
                PrintDialog1.PrinterSettings.MaximumPage = ListView1.Items.Count

                PrintDialog1.UseEXDialog = True

                If PrintDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    strPrinterName = PrintDialog1.PrinterSettings.PrinterName

                    ' Turns the chosen print range into 1-based page numbers. "Current page" with
                    ' no single selection prints page 1.
                    If PrintDialog1.PrinterSettings.PrintRange() = Drawing.Printing.PrintRange.AllPages Then
                        iFromPage = 1
                        iToPage = ListView1.Items.Count
                    ElseIf PrintDialog1.PrinterSettings.PrintRange() = Drawing.Printing.PrintRange.CurrentPage Then
                        If ListView1.SelectedItems.Count = 1 Then
                            iFromPage = ListView1.SelectedIndices(0) + 1
                            iToPage = ListView1.SelectedIndices(0) + 1
                        Else
                            iFromPage = 1
                            iToPage = 1
                        End If
                    ElseIf (PrintDialog1.PrinterSettings.PrintRange() = Drawing.Printing.PrintRange.Selection) Or _
                            (PrintDialog1.PrinterSettings.PrintRange() = Drawing.Printing.PrintRange.SomePages) Then
                        iFromPage = PrintDialog1.PrinterSettings.FromPage
                        iToPage = PrintDialog1.PrinterSettings.ToPage
                    End If
                    iCopies = PrintDialog1.PrinterSettings.Copies
                End If
            End If

            If strPrinterName.Trim().Length > 0 Then
                iRetVal = m_clsImageProcessing.Print(strPrinterName, iFromPage, iToPage, iCopies)
            End If
        End If

        Return iRetVal

    End Function


    Public Function GetPageCount() As Integer
        Return ListView1.Items.Count
    End Function


    ''' <summary>
    ''' Keeps both overlay panels centred horizontally, 5 pixels above the panel's bottom edge. A
    ''' 300-wide panel in an 800-wide Panel1 gets Left 250.
    ''' </summary>
    Private Sub Panel1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.SizeChanged

        TableLayoutPanel2.Left = CInt((Panel1.Width - TableLayoutPanel2.Width) / 2)
        TableLayoutPanel2.Top = Panel1.Height - TableLayoutPanel2.Height - 5

        TableLayoutPanel3.Left = CInt((Panel1.Width - TableLayoutPanel3.Width) / 2)
        TableLayoutPanel3.Top = Panel1.Height - TableLayoutPanel3.Height - 5

    End Sub

    ''' <summary>
    ''' Adds the angle and wraps once past 360, so 355 + 90 = 445 becomes 85. The result stays
    ''' within -360 to 360 for steps of 1 or 90.
    ''' </summary>
    Private Sub RotateLeft(ByVal iAngle As Integer)

        m_bLockResharpening = True
        m_iRotation += iAngle
        If m_iRotation > 360 Then
            m_iRotation -= 360
        End If

        DoRotateOnMediumImage(m_iRotation)

    End Sub

    ''' <summary>
    ''' Subtracts the angle and wraps once below -360, so -355 - 90 = -445 becomes -85.
    ''' </summary>
    Private Sub RotateRight(ByVal iAngle As Integer)

        m_bLockResharpening = True
        m_iRotation -= iAngle
        If m_iRotation < -360 Then
            m_iRotation += 360
        End If

        DoRotateOnMediumImage(m_iRotation)

    End Sub

    Private Sub Button1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseClick

        RotateLeft(1)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        RotateRight(1)

    End Sub

    ''' <summary>
    ''' Replaces the shown bitmap with a rotated preview of the selected page. The old bitmap is
    ''' disposed first. It needs a selected thumbnail and does nothing when no image is shown.
    ''' </summary>
    Private Sub DoRotateOnMediumImage(ByVal iRotationAngle As Integer)

        If Not ImageBox1.Image Is Nothing Then
            ImageBox1.Image.Dispose()
            ImageBox1.Image = m_clsImageProcessing.GetRotatedMediumBitmap(ListView1.SelectedIndices(0), iRotationAngle)
            ImageBox1.ZoomToFit()
            ImageBox1.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Commits the working angle for the selected page, then rebuilds the thumbnails and closes the
    ''' rotate panel. Closing reloads m_iRotation from the stored rotation.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        If ListView1.SelectedItems.Count = 1 Then
            Me.Cursor = Cursors.WaitCursor
            If m_clsImageProcessing.CommitRotation(ListView1.SelectedIndices(0), m_iRotation) >= 0 Then
                m_bDirty = True
            End If
            Me.Cursor = Cursors.Default

            m_clsImageProcessing.RebuildListview(ListView1, ImageList1, ListView1.SelectedIndices(0))
            ToggleRotate(False, True)
        End If

    End Sub

    ''' <summary>
    ''' Cancels rotation: nothing is committed, and closing the panel resets the working angle to
    ''' the stored rotation.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        m_clsImageProcessing.RebuildListview(ListView1, ImageList1, ListView1.SelectedIndices(0))
        ToggleRotate(False, True)

    End Sub

    Private Sub Button5_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button5.MouseClick

        RotateLeft(90)

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        RotateRight(90)

    End Sub

    Private Sub RotatePageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotatePageToolStripMenuItem.Click

        ToggleRotate(True, False)

    End Sub

    ''' <summary>
    ''' Turns crop mode on or off. It does nothing when the list is empty or has no selection, and
    ''' when the panel is already in the requested state. Crop mode disables the list, shows a cross
    ''' cursor, enables rectangle selection and locks resharpening. The optional rebuild refreshes
    ''' the thumbnails around the selected index.
    ''' </summary>
    Private Sub ToggleCrop(ByVal bVisible As Boolean, ByVal bWithRebuildListview As Boolean)

        If ListView1.Items.Count = 0 Then
            Exit Sub
        End If

        If ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        If bVisible Then
            If Not TableLayoutPanel3.Visible Then
                ListView1.Enabled = False
                Me.Cursor = Cursors.Cross
                TableLayoutPanel3.Visible = True
                TableLayoutPanel3.BringToFront()
                m_bLockResharpening = True

                ImageBox1.SelectionMode = ImageBoxSelectionMode.Rectangle

                If bWithRebuildListview Then
                    m_clsImageProcessing.RebuildListview(ListView1, ImageList1, ListView1.SelectedIndices(0))
                End If
            End If
        Else
            If TableLayoutPanel3.Visible Then
                ListView1.Enabled = True
                Me.Cursor = Cursors.Default
                TableLayoutPanel3.Visible = False
                TableLayoutPanel3.SendToBack()
                ImageBox1.SelectionMode = ImageBoxSelectionMode.None
                ImageBox1.SelectNone()
                If bWithRebuildListview Then
                    m_clsImageProcessing.RebuildListview(ListView1, ImageList1, ListView1.SelectedIndices(0))
                End If

            End If
        End If

        'kleine trick om de muiswieltjes pagina te laten scrollen
        ImageBox1.Focus()
    End Sub

    ''' <summary>
    ''' Turns rotate mode on or off, under the same empty-list, no-selection and same-state rules as
    ''' ToggleCrop. Opening disables the list and zoom and locks resharpening. Closing restores
    ''' them, and both directions load m_iRotation from the page's stored rotation.
    ''' </summary>
    Private Sub ToggleRotate(ByVal bVisible As Boolean, ByVal bWithRebuildListview As Boolean)

        If ListView1.Items.Count = 0 Then
            Exit Sub
        End If

        If ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        If bVisible Then
            If Not TableLayoutPanel2.Visible Then
                ListView1.Enabled = False
                ImageBox1.AllowZoom = False
                TableLayoutPanel2.Visible = True
                TableLayoutPanel2.BringToFront()
                m_bLockResharpening = True
                m_iRotation = m_clsImageProcessing.GetRotation(ListView1.SelectedIndices(0))
                If bWithRebuildListview Then
                    m_clsImageProcessing.RebuildListview(ListView1, ImageList1, ListView1.SelectedIndices(0))
                End If

            End If
        Else
            If TableLayoutPanel2.Visible Then
                ListView1.Enabled = True
                ImageBox1.AllowZoom = True
                TableLayoutPanel2.Visible = False
                TableLayoutPanel2.SendToBack()
                m_bLockResharpening = False
                m_iRotation = m_clsImageProcessing.GetRotation(ListView1.SelectedIndices(0))
                If bWithRebuildListview Then
                    m_clsImageProcessing.RebuildListview(ListView1, ImageList1, ListView1.SelectedIndices(0))
                End If

            End If
        End If

        'kleine trick om de muiswieltjes pagina te laten scrollen
        ImageBox1.Focus()
    End Sub

    Public Sub SetBackColor(ByVal aColor As Drawing.Color)

        ImageBox1.BackColor = aColor

    End Sub

    Private Sub CropToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CropToolStripMenuItem.Click

        ToggleCrop(True, False)

    End Sub

    Private Sub Btn_Crop_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Crop_Cancel.Click

        ToggleCrop(False, True)

    End Sub

    ''' <summary>
    ''' The selection is turned into fractions of the shown image's size: a selection at left 100 on
    ''' a 1000-pixel-wide image gives 0.1. The crop is committed only when the selection is wider
    ''' and taller than 64 pixels. Crop mode closes with a rebuild in either case.
    ''' </summary>
    Private Sub Btn_Crop_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Crop_OK.Click

        If ListView1.SelectedItems.Count = 1 Then
            Dim croprect_left As Double = ImageBox1.SelectionRegion.Left / ImageBox1.Image.Width
            Dim croprect_top As Double = ImageBox1.SelectionRegion.Top / ImageBox1.Image.Height
            Dim croprect_width As Double = ImageBox1.SelectionRegion.Width / ImageBox1.Image.Width
            Dim croprect_height As Double = ImageBox1.SelectionRegion.Height / ImageBox1.Image.Height

            If (ImageBox1.SelectionRegion.Width > 64) And (ImageBox1.SelectionRegion.Height > 64) Then
                Me.Cursor = Cursors.WaitCursor
                If m_clsImageProcessing.CommitCrop(ListView1.SelectedIndices(0), croprect_left, croprect_top, croprect_width, croprect_height) >= 0 Then
                    m_bDirty = True
                End If
                Me.Cursor = Cursors.Default
            End If
        End If

        ToggleCrop(False, True)

    End Sub

    Public Sub SetLanguage()

        RotatePageToolStripMenuItem.Text = GetText("SceyeILViewer_Rotate_Toolstrip_Text", "Rotate page")
        CropToolStripMenuItem.Text = GetText("SceyeILViewer_Crop_Toolstrip_Text", "Crop page")
        CutToolstripMenuItem.Text = GetText("SceyeILViewer_Cut_Toolstrip_Text", "Cut page")
        CopyToolStripMenuItem.Text = GetText("SceyeILViewer_Copy_Toolstrip_Text", "Copy page")
        PasteToolstripMenuItem.Text = GetText("SceyeILViewer_Paste_Toolstrip_Text", "Paste page")
        DeletePageToolStripMenuItem.Text = GetText("SceyeILViewer_DeletePage_Toolstrip_Text", "Delete page")
        CopyImageToClipboardToolStripMenuItem.Text = GetText("SceyeILViewer_CopyImageToClipboard_Text", "Copy image of page to clipboard")

    End Sub

    ''' <summary>
    ''' Returns the host's GetLngTranslation result, or the default when that result is empty or
    ''' blank.
    ''' </summary>
    Private Function GetText(ByVal strToken As String, ByVal strDefaultText As String) As String

        Dim strTemp As String = ""
        RaiseEvent GetLngTranslation(strToken, strTemp)

        If strTemp.Trim().Length = 0 Then
            strTemp = strDefaultText
        End If


        Return strTemp

    End Function

    ''' <summary>
    ''' Over the crop buttons the default cursor is shown, and the cross cursor comes back on
    ''' leaving, but only while crop mode is active.
    ''' </summary>
    Private Sub Btn_Crop_OK_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Crop_OK.MouseEnter

        If TableLayoutPanel3.Visible Then
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Btn_Crop_OK_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Crop_OK.MouseLeave
        If TableLayoutPanel3.Visible Then

            Me.Cursor = Cursors.Cross
        End If

    End Sub

    Private Sub Btn_Crop_Cancel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Crop_Cancel.MouseEnter
        If TableLayoutPanel3.Visible Then
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Btn_Crop_Cancel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Crop_Cancel.MouseLeave
        If TableLayoutPanel3.Visible Then
            Me.Cursor = Cursors.Cross
        End If
    End Sub

    Private Sub m_clsFileManagement_WriteLog(ByVal strMessage As String) Handles m_clsFileManagement.WriteLog
        m_WriteLogfile.AddLogEntry(strMessage)
    End Sub

    Private Sub m_clsImageProcessing_WriteLog(ByVal strMessage As String) Handles m_clsImageProcessing.WriteLog
        m_WriteLogfile.AddLogEntry(strMessage)
    End Sub

    ''' <summary>
    ''' Every second, shows the warning label while the document has more than 300 pages and hides
    ''' and empties it otherwise. The text comes from GetTranslation with an English fallback when
    ''' empty. Visibility and text are only changed when they differ, apart from the warning text
    ''' itself.
    ''' </summary>
    Private Sub m_tmrWarn_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_tmrWarn.Tick
        If GetPageCount() > 300 Then
            If Label1.Visible = False Then
                Label1.Visible = True
            End If
            Dim strTemp As String = ""
            RaiseEvent GetTranslation("SceyeImageLib_Warning", strTemp)
            If strTemp.Length = 0 Then
                strTemp = "This software is not designed to handle very large documents. Please use Sceye-Autoscan or SceyeSphere ..."
            End If
            Label1.Text = strTemp
        Else
            If Label1.Visible = True Then
                Label1.Visible = False
            End If
            If Label1.Text <> "" Then
                Label1.Text = ""
            End If
        End If

    End Sub
End Class
