' Drives an image library object from JalroNex so the viewer can show, copy, edit and save the
' pages of a multi-page image document. Pixels pass from the library into named shared memory
' blocks, are copied into 24-bit bitmaps, and end up in a ListView of thumbnails or an ImageBox
' preview. The constructor creates one shared block for thumbnails, and every thumbnail fetch
' reuses it. Larger images each get their own block under a fresh GUID name, which is released
' after the copy. Paste and delete rebuild the whole thumbnail list from the library's page count.
Imports JalroNex

Friend Class clsImageProcessing

    ''' <summary>
    ''' The library object. The constructor calls Init on it before anything else, and every page
    ''' operation goes through it.
    ''' </summary>
    Private m_wrapper As New Wrapper
    ''' <summary>
    ''' This pair is filled by CreateSharedMemory in the constructor for the thumbnail block. Every
    ''' GetThumbAndAddToListview call copies out of it, so it lives as long as this object.
    ''' </summary>
    Private m_handleSharedMem_Thumbs As IntPtr
    Private m_hMap_Thumbs As IntPtr
    ''' <summary>
    ''' Edge length in pixels of the square thumbnails. Its value is also the upper bound of the
    ''' fade loop in UpdateMainView and the default 100 percent in CopyImageToClipboard.
    ''' </summary>
    Private Const m_THUMBNAILSIZE As Integer = 100
    ''' <summary>
    ''' Passed next to the thumbnail size whenever the library generates, inserts or pastes pages.
    ''' </summary>
    Private Const m_MEDIUMSIZE As Integer = 800

    Public Event LoadProgress(ByVal iCurrent As Integer, ByVal iMaximum As Integer)
    ''' <summary>
    ''' Handlers receive the page size and resolution and may change iResizePercent by reference. A
    ''' negative value makes CopyImageToClipboard give up.
    ''' </summary>
    Public Event QueryResizeValue(ByVal iWidth As UInt32, ByVal iHeight As UInt32, ByVal iDPI As UInt32, ByRef iResizePercent As Integer)
    Public Event WriteLog(ByVal strMessage As String)

#Region "Construct"

    Public Sub New()

        ' Initialized with the application folder before the shared thumbnail block is set up.
        m_wrapper.Init(My.Application.Info.DirectoryPath)

        ' This block name must match the name GetThumbAndAddToListview passes to the library,
        ' because the library writes each thumbnail into the block by name.
        CreateSharedMemory("SceyeImageLibThumbs", m_THUMBNAILSIZE, m_THUMBNAILSIZE, 30000, m_handleSharedMem_Thumbs, m_hMap_Thumbs)

    End Sub

    ''' <summary>
    ''' Returns -1 when the library reports failure or throws, so callers can tell an error from a
    ''' valid count of zero.
    ''' </summary>
    Public ReadOnly Property Pagecount() As Integer
        Get
            Dim uiPageCount As UInt32 = 0
            Try
                If m_wrapper.GetPageCount(uiPageCount) >= 0 Then
                    Return CInt(uiPageCount)
                End If
            Catch ex As Exception
            End Try

            Return -1
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns 0 and sets iPageCount only when the library call succeeds. On failure iPageCount
    ''' keeps its incoming value and -1 is returned. strUniqueTempPath is handed to the library by
    ''' reference.
    ''' </summary>
    Public Function SplitTifFile(ByVal strInputFilename As String, ByRef iPageCount As Integer, ByRef strUniqueTempPath As String) As Integer
        Dim iRetValue As Integer = -1

        Dim iPages As Integer = 0
        If m_wrapper.SplitTiffFile(strInputFilename, iPages, strUniqueTempPath) >= 0 Then
            iPageCount = iPages
            iRetValue = 0
        End If

        Return iRetValue
    End Function

    Public Function Clear() As Integer
        Dim iRetValue As Integer = -1

        iRetValue = m_wrapper.ClearCache()

        Return iRetValue
    End Function

    ''' <summary>
    ''' Works in two passes. First it asks the library to generate every thumbnail and waits for
    ''' them. Then it pulls each finished thumbnail into the list in one batch update.
    ''' </summary>
    Public Function LoadThumbnails(ByVal strTempDirectory As String, ByVal iPageCount As Integer, ByRef aListView As ListView, ByRef aImageList As ImageList) As Integer
        Dim iRetValue As Integer = -1
        Dim iLoop As Integer

        aListView.Items.Clear()
        aImageList.Images.Clear()

        aListView.LargeImageList = aImageList
        aListView.Tag = strTempDirectory


        For iLoop = 0 To iPageCount - 1
            m_wrapper.GenerateThumbnail(iLoop, m_THUMBNAILSIZE, m_MEDIUMSIZE)
            ' Progress is raised for each of pages 0 to 10, then only for every third page (12,
            ' 15, 18 and so on), which limits UI work on long documents.
            If iLoop > 10 Then
                If iLoop Mod 3 = 0 Then
                    RaiseEvent LoadProgress(iLoop, iPageCount)
                End If
            Else
                RaiseEvent LoadProgress(iLoop, iPageCount)
            End If
        Next
        ' Polls until the library reports nothing pending. DoEvents keeps the window responsive,
        ' and the 50 ms sleep stops the loop from spinning.
        Do While m_wrapper.WaitForThumbnails() > 0
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop

        ' Batching the additions avoids a redraw for every item added.
        aListView.SuspendLayout()
        aListView.BeginUpdate()

        For iLoop = 0 To iPageCount - 1
            GetThumbAndAddToListview(iLoop, aListView, aImageList)
        Next iLoop

        aListView.EndUpdate()
        aListView.ResumeLayout()

        ' A final report with current equal to maximum signals completion.
        RaiseEvent LoadProgress(iPageCount, iPageCount)

        iRetValue = 0

        Return iRetValue
    End Function

    ''' <summary>
    ''' Fetches the thumbnail for page iPageIndex through the shared block made in the constructor
    ''' and copies it into a new 100 by 100 bitmap. It then appends a list item whose text is the
    ''' 1-based page number and whose Tag holds the 0-based index.
    ''' </summary>
    Private Function GetThumbAndAddToListview(ByVal iPageIndex As Integer, ByRef aListview As ListView, ByRef aImageList As ImageList) As Integer
        Dim iRetValue As Integer = -1

        m_wrapper.GetThumbnail("SceyeImageLibThumbs", CUInt(iPageIndex), 30000)

        Dim bmpThumb As New Bitmap(m_THUMBNAILSIZE, m_THUMBNAILSIZE, Imaging.PixelFormat.Format24bppRgb)
        CopyBitmap(m_handleSharedMem_Thumbs, m_hMap_Thumbs, bmpThumb)
        ' A new GUID for each image keeps the ImageList keys unique, even across rebuilds.
        Dim strKey As String = Guid.NewGuid().ToString()
        aImageList.Images.Add(strKey, bmpThumb)
        Dim aItem As ListViewItem = aListview.Items.Add(CStr(iPageIndex + 1))
        aItem.ImageKey = strKey
        Dim aItemStruct As New ListViewItemStruct
        aItemStruct.bFullReload = False
        aItemStruct.iPageIndex = iPageIndex
        ' UpdateMainView reads the page index back from this Tag for the selected item.
        aItem.Tag = aItemStruct

        Return iRetValue
    End Function

    Private Function GetPageFilename(ByVal strTempPath As String, ByVal iPageIndex As Integer) As String
        Dim strRetValue As String = ""
        ' Pads the index to eight digits, so page index 7 gives "00000007.tif" inside strTempPath.
        strRetValue = strTempPath & "\" & String.Format("{0:00000000}", iPageIndex) & ".tif"
        Return strRetValue
    End Function

    ''' <summary>
    ''' Requires at least one selected item, since SelectedItems(0) is read. Shows the page in
    ''' steps, fetching it into a temporary shared block and repainting after each step.
    ''' </summary>
    Public Function UpdateMainView(ByRef aListView As ListView, ByRef aImageBox As Cyotek.Windows.Forms.ImageBox) As Integer
        Dim iRetValue As Integer = -1

        ' The previous image is disposed before it is replaced, so its bitmap memory is freed.
        If aImageBox.Image IsNot Nothing Then
            aImageBox.Image.Dispose()
            aImageBox.Image = Nothing
        End If

        'selected pagenumber
        Dim aItemStruct As ListViewItemStruct = CType(aListView.SelectedItems(0).Tag, ListViewItemStruct)
        Dim iWidth As UInt32 = 0
        Dim iHeight As UInt32 = 0
        Dim iRowStride As UInt32 = 0
        Dim iDPI As UInt32 = 0
        Dim hMap As IntPtr = Nothing
        Dim lpMemory As IntPtr = Nothing
        If m_wrapper.GetFadedImageSize(aItemStruct.iPageIndex, iWidth, iHeight, iRowStride, iDPI) >= 0 Then
            Dim strKey As String = Guid.NewGuid().ToString()
            ' The bitmap goes into the image box before it is filled, so each refresh below shows
            ' the partly finished result.
            Dim bmpPreview As New Bitmap(CInt(iWidth), CInt(iHeight), Imaging.PixelFormat.Format24bppRgb)
            aImageBox.Image = bmpPreview
            If CreateSharedMemory(strKey, CInt(iWidth), CInt(iHeight), CInt(iRowStride), hMap, lpMemory) Then
                Dim iLoop As Integer
                ' Runs six passes with the values 0, 20, 40, 60, 80 and 100, each passed to the
                ' library as the fourth argument. Only the first pass fits the zoom, so later
                ' passes keep the user's view.
                For iLoop = 0 To m_THUMBNAILSIZE Step 20
                    If m_wrapper.GetFadedImage(strKey, CUInt(aItemStruct.iPageIndex), -1, CUInt(iLoop), iRowStride) >= 0 Then
                        If CopyBitmap(hMap, lpMemory, bmpPreview) Then
                            If iLoop = 0 Then
                                aImageBox.ZoomToFit()
                            End If
                            aImageBox.Refresh()
                        End If
                    End If
                Next

                ' Released only after the last pass, because every pass writes into the same
                ' block.
                ReleaseSharedMemory(hMap, lpMemory)
            End If
        End If


        Dim aNewItemStruct As New ListViewItemStruct
        aNewItemStruct.bFullReload = False
        aNewItemStruct.iPageIndex = aItemStruct.iPageIndex
        ' Records which page is shown on the image box itself.
        aImageBox.Tag = aNewItemStruct

        Return iRetValue
    End Function

    ''' <summary>
    ''' Replaces the preview with the page at full size and scales the zoom so the picture keeps its
    ''' apparent size on screen. Expects the image box to already hold a Bitmap.
    ''' </summary>
    Public Function Resharpen(ByRef aImageBox As Cyotek.Windows.Forms.ImageBox, ByVal iPageIndex As Integer, ByVal iNewZoom As Integer) As Integer
        Dim iRetValue As Integer = -1

        Dim iWidth As Integer = 0
        Dim iHeight As Integer = 0
        Dim iRowStride As Integer = 0
        Dim iXPercent As Integer = 0
        Dim iYPercent As Integer = 0
        If m_wrapper.GetFullImageSize(iPageIndex, iWidth, iHeight, iRowStride, iXPercent, iYPercent) >= 0 Then
            Dim strKey As String = Guid.NewGuid().ToString()
            Dim hMap As IntPtr = Nothing
            Dim lpMemory As IntPtr = Nothing
            If CreateSharedMemory(strKey, iWidth, iHeight, iRowStride, hMap, lpMemory) Then
                If m_wrapper.GetFullImage(strKey, CUInt(iPageIndex), CUInt(iRowStride)) >= 0 Then

                    Dim bmpOld As Bitmap = CType(aImageBox.Image, Bitmap)

                    Dim bmpNew As New Bitmap(iWidth, iHeight, Imaging.PixelFormat.Format24bppRgb)
                    If CopyBitmap(hMap, lpMemory, bmpNew) Then

                        aImageBox.Image = bmpNew

                        ' Ratio of old width to new width. An 800-pixel preview replaced by a
                        ' 2400-pixel image gives 0.333, so a zoom of 150 becomes 50.
                        Dim dChange As Double = bmpOld.Width / bmpNew.Width
                        ' Disposed only after its width has been read and the new bitmap is in
                        ' place.
                        bmpOld.Dispose()

                        aImageBox.Zoom = CInt(iNewZoom * dChange)
                    End If
                End If
                ReleaseSharedMemory(hMap, lpMemory)
            End If
        End If

        Return iRetValue
    End Function

    ''' <summary>
    ''' Returns 0 only when the resized page reached the clipboard. Returns -1 if any step fails or
    ''' a handler cancels.
    ''' </summary>
    Public Function CopyImageToClipboard(ByVal iPageIndex As Integer) As Integer
        Dim iRetValue As Integer = -1

        Dim iWidth As UInt32 = 0
        Dim iHeight As UInt32 = 0
        Dim iRowStride As UInt32 = 0
        Dim iXPercent As UInt32 = 0
        Dim iYPercent As UInt32 = 0

        If m_wrapper.GetFullImageSize(iPageIndex, iWidth, iHeight, iRowStride, iXPercent, iYPercent) >= 0 Then

            ' A resolution of zero is replaced by 300 before it is offered to the QueryResizeValue
            ' handlers.
            If iYPercent = 0 Then
                iYPercent = 300
            End If
            ' Starts at 100 percent. Only the constant's value is reused here, not its meaning as
            ' a thumbnail size.
            Dim iNewResizePercent As Integer = m_THUMBNAILSIZE
            RaiseEvent QueryResizeValue(iWidth, iHeight, iYPercent, iNewResizePercent)
            If iNewResizePercent < 0 Then
                Return -1
            End If

            Dim strKey As String = Guid.NewGuid().ToString()
            Dim hMap As IntPtr = Nothing
            Dim lpMemory As IntPtr = Nothing
            ' The size query overwrites width, height and stride with the resized values that the
            ' block and bitmap below need.
            If m_wrapper.GetResizedImageSize(iPageIndex, CUInt(iNewResizePercent), iWidth, iHeight, iRowStride, iXPercent, iYPercent) >= 0 Then
                If CreateSharedMemory(strKey, CInt(iWidth), CInt(iHeight), CInt(iRowStride), hMap, lpMemory) Then
                    If m_wrapper.GetResizedImage(CUInt(iNewResizePercent), strKey, CUInt(iPageIndex), iRowStride) >= 0 Then
                        ' The Using block disposes bmpThumb on exit, while the clipboard keeps its
                        ' own copy.
                        Using bmpThumb As New Bitmap(CInt(iWidth), CInt(iHeight), Imaging.PixelFormat.Format24bppRgb)
                            If CopyBitmap(hMap, lpMemory, bmpThumb) Then
                                Clipboard.SetImage(New Bitmap(bmpThumb)) ' a copy: Mono's clipboard reads the image later

                                iRetValue = 0
                            End If
                        End Using
                    End If
                    ReleaseSharedMemory(hMap, lpMemory)
                End If
            End If
        End If


        Return iRetValue
    End Function

    Public Function CopyToClipboard(ByVal iPageIndex As Integer) As Integer
        Dim iRetValue As Integer = -1

        iRetValue = m_wrapper.CopyToClipboard(CUInt(iPageIndex))

        Return iRetValue
    End Function

    Public Function CutToClipboard(ByVal iPageIndex As Integer) As Integer
        Dim iRetValue As Integer = -1

        iRetValue = m_wrapper.CutToClipboard(CUInt(iPageIndex))

        Return iRetValue
    End Function

    ''' <summary>
    ''' Inserts an image from an existing shared block named strSharedMemName. It then adds that
    ''' image's thumbnail at the end of the list and makes it the only selected item.
    ''' </summary>
    Public Function AppendFromSharedMemory(ByVal strSharedMemName As String, ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal iBPP As Integer, ByVal iDPI As Integer, ByRef aListview As ListView, ByRef aImageList As ImageList) As Integer
        Dim iRetValue As Integer = -1

        'compute row stride and image byte size
        Dim iRowStride_Bytes As Integer = 0
        Dim iWidth_Bytes As Integer = 0
        Dim iImageBytes As Integer = 0
        ' For 24 bits the width is padded up to a multiple of 4: 1001 becomes 1004, giving 1004
        ' times height times 3 bytes. For 8 bits it is padded to a multiple of 8: 1001 becomes
        ' 1008. For 1 bit there is no padding. Each depth passes its own value in
        ' iRowStride_Bytes. Any other depth leaves all three values at 0.
        Select Case iBPP
            Case 24
                iWidth_Bytes = iWidth
                If iWidth_Bytes Mod 4 <> 0 Then
                    iWidth_Bytes = (iWidth_Bytes \ 4 + 1) * 4
                End If
                iImageBytes = CInt(iWidth_Bytes * iHeight * 3)
                iRowStride_Bytes = 1
            Case 8
                iWidth_Bytes = iWidth
                If iWidth_Bytes Mod 8 <> 0 Then
                    iWidth_Bytes = (iWidth_Bytes \ 8 + 1) * 8
                End If
                iImageBytes = CInt(iWidth_Bytes * iHeight)
                iRowStride_Bytes = 2
            Case 1
                iImageBytes = CInt(iWidth * iHeight)
                iRowStride_Bytes = 3
        End Select


        iRetValue = m_wrapper.InsertImageFromSharedMem(strSharedMemName, -1, CUInt(iWidth), CUInt(iHeight), CUInt(iImageBytes), CUInt(iRowStride_Bytes), CUInt(iDPI), CUInt(m_THUMBNAILSIZE), CUInt(m_MEDIUMSIZE))

        If iRetValue = 0 Then
            ' Items.Count equals the index of the new last page, because the list held one item
            ' per existing page.
            GetThumbAndAddToListview(aListview.Items.Count, aListview, aImageList)
            Dim iNewLast As Integer
            ' Deselects every earlier item and selects only the last one.
            For iNewLast = 0 To aListview.Items.Count - 1
                If iNewLast <> aListview.Items.Count - 1 Then
                    aListview.Items(iNewLast).Selected = False
                Else
                    aListview.Items(iNewLast).Selected = True
                End If
            Next iNewLast
        End If

        Return iRetValue
    End Function

    ''' <summary>
    ''' The list is rebuilt whatever the library returned. An index of -1 selects the position equal
    ''' to the old item count, which is the slot after the former last page.
    ''' </summary>
    Public Function PasteFromClipboard(ByVal iPageIndex As Integer, ByRef aListview As ListView, ByRef aImageList As ImageList) As Integer
        Dim iRetValue As Integer = -1

        iRetValue = m_wrapper.PasteFromClipboard(iPageIndex, CUInt(m_THUMBNAILSIZE), CUInt(m_MEDIUMSIZE))

        If iPageIndex = -1 Then
            RebuildListview(aListview, aImageList, aListview.Items.Count)
        Else
            RebuildListview(aListview, aImageList, iPageIndex)
        End If

        Return iRetValue
    End Function

    ''' <summary>
    ''' Clears and refills the list from the library's current page count. It then selects
    ''' iSelectedIndexAfterRebuild if that index is in range, and otherwise clears every selection.
    ''' </summary>
    Public Function RebuildListview(ByRef aListView As ListView, ByRef aImageList As ImageList, ByVal iSelectedIndexAfterRebuild As Integer) As Integer
        Dim iRetValue As Integer = -1

        aListView.SuspendLayout()
        aListView.BeginUpdate()
        aListView.Items.Clear()
        aImageList.Images.Clear()

        Dim uiPageCount As UInt32 = 0
        If m_wrapper.GetPageCount(uiPageCount) >= 0 Then
            Dim iLoop As Integer
            For iLoop = 0 To CInt(uiPageCount - 1)
                GetThumbAndAddToListview(iLoop, aListView, aImageList)
            Next iLoop
        End If

        aListView.EndUpdate()
        aListView.ResumeLayout()
        aListView.Refresh()

        'set selection
        If iSelectedIndexAfterRebuild >= 0 And iSelectedIndexAfterRebuild < aListView.Items.Count Then
            aListView.Items(iSelectedIndexAfterRebuild).Selected = True
            aListView.EnsureVisible(iSelectedIndexAfterRebuild)
        Else
            Dim iLoop As Integer
            For iLoop = 0 To aListView.Items.Count - 1
                aListView.Items(iLoop).Selected = False
            Next

        End If

        iRetValue = 0

        Return iRetValue
    End Function

    Public Function DeletePage(ByVal iPageIndex As Integer, ByRef aListView As ListView, ByRef aImageList As ImageList) As Integer
        Dim iRetValue As Integer = -1

        iRetValue = m_wrapper.DeletePage(CUInt(iPageIndex))
        ' Passing -1 leaves nothing selected after the delete.
        RebuildListview(aListView, aImageList, -1)

        Return iRetValue
    End Function

    ''' <summary>
    ''' Exceptions from the library are logged and turned into a -1 return.
    ''' </summary>
    Public Function Save(ByVal strFilename As String, ByVal strSaveOptions As String) As Integer
        Dim iRetValue As Integer = -1
        RaiseEvent WriteLog("clsImageProcessing::Save " & strFilename & ", SaveOptions: " & strSaveOptions)

        Try
            iRetValue = CInt(m_wrapper.Save(strFilename, strSaveOptions))
        Catch ex As Exception
            RaiseEvent WriteLog("clsImageProcessing::Save Exception:" & ex.Message & ", Filename: " & strFilename)
        End Try

        Return iRetValue
    End Function

#End Region

#Region "Specials"

    ''' <summary>
    ''' True only when the library call succeeds and reports at least one file.
    ''' </summary>
    Public Function IsClipboardFileAvailable() As Boolean
        Dim bRetValue As Boolean = False

        Dim iCount As Integer = 0
        Dim iRetval As Integer = m_wrapper.ClipboardFileAvailable(iCount)
        If iRetval >= 0 Then
            If iCount > 0 Then
                bRetValue = True
            End If
        End If


        Return bRetValue
    End Function

    ''' <summary>
    ''' Returns Nothing when the size query, block creation or image fetch fails. Once the block has
    ''' been created, it is released whatever happens afterwards.
    ''' </summary>
    Public Function GetRotatedMediumBitmap(ByVal iPageIndex As Integer, ByVal dRotationAngle As Double) As Bitmap
        Dim bmpResult As Bitmap = Nothing

        Dim iWidth As Integer = 0
        Dim iHeight As Integer = 0
        Dim iRowStride As Integer = 0
        Dim iXPercent As Integer = 0
        Dim iYPercent As Integer = 0
        If m_wrapper.GetRotatedMediumImageSize(iPageIndex, dRotationAngle, iWidth, iHeight, iRowStride, iXPercent, iYPercent) >= 0 Then
            Dim strKey As String = Guid.NewGuid().ToString()
            Dim hMap As IntPtr = Nothing
            Dim lpMemory As IntPtr = Nothing
            If CreateSharedMemory(strKey, iWidth, iHeight, iRowStride, hMap, lpMemory) Then
                If m_wrapper.GetRotatedMediumImage(strKey, CUInt(iPageIndex), dRotationAngle, CUInt(iRowStride)) >= 0 Then
                    bmpResult = New Bitmap(iWidth, iHeight, Imaging.PixelFormat.Format24bppRgb)
                    If CopyBitmap(hMap, lpMemory, bmpResult) Then
                        ' The iYPercent value is used as both the horizontal and the vertical
                        ' resolution.
                        bmpResult.SetResolution(iYPercent, iYPercent)
                    End If
                End If
                ReleaseSharedMemory(hMap, lpMemory)
            End If
        End If

        Return bmpResult
    End Function

    ''' <summary>
    ''' Follows the same flow as GetRotatedMediumBitmap, but fetches the unrotated full-size page.
    ''' </summary>
    Public Function GetPageBitmap(ByVal iPageIndex As Integer) As Bitmap
        Dim bmpResult As Bitmap = Nothing

        Dim iWidth As Integer = 0
        Dim iHeight As Integer = 0
        Dim iRowStride As Integer = 0
        Dim iXPercent As Integer = 0
        Dim iYPercent As Integer = 0
        If m_wrapper.GetFullImageSize(iPageIndex, iWidth, iHeight, iRowStride, iXPercent, iYPercent) >= 0 Then
            Dim strKey As String = Guid.NewGuid().ToString()
            Dim hMap As IntPtr = Nothing
            Dim lpMemory As IntPtr = Nothing
            If CreateSharedMemory(strKey, iWidth, iHeight, iRowStride, hMap, lpMemory) Then
                If m_wrapper.GetFullImage(strKey, CUInt(iPageIndex), CUInt(iRowStride)) >= 0 Then
                    bmpResult = New Bitmap(iWidth, iHeight, Imaging.PixelFormat.Format24bppRgb)
                    If CopyBitmap(hMap, lpMemory, bmpResult) Then
                        bmpResult.SetResolution(iYPercent, iYPercent)
                    End If
                End If
                ReleaseSharedMemory(hMap, lpMemory)
            End If
        End If

        Return bmpResult
    End Function

    Public Function Print(ByVal strPrinterName As String, ByVal iFromPage As Integer, ByVal iToPage As Integer, ByVal iCount As Integer) As Integer
        Dim iRetValue As Integer = m_wrapper.Print(strPrinterName, iFromPage, iToPage, iCount)

        Return iRetValue
    End Function

    Public Function CommitRotation(ByVal iPageIndex As Integer, ByVal iRotation As Integer) As Integer
        ' The integer angle is widened to Double for the library.
        Dim iRetValue As Integer = m_wrapper.CommitRotation(CUInt(iPageIndex), CDbl(iRotation))

        Return iRetValue
    End Function

    ''' <summary>
    ''' The library's return code is ignored. The angle starts at 0, and CInt rounds to the nearest
    ''' integer with halves going to the even value, so 90.5 becomes 90.
    ''' </summary>
    Public Function GetRotation(ByVal iPageIndex As Integer) As Integer
        Dim dRotation As Double = 0
        m_wrapper.GetRotation(CUInt(iPageIndex), dRotation)
        Return CInt(dRotation)
    End Function


    Public Function CommitCrop(ByVal iPageIndex As Integer, ByVal dLeft As Double, ByVal dTop As Double, ByVal dWidth As Double, ByVal dHeight As Double) As Integer
        Dim iRetValue As Integer = m_wrapper.CommitCrop(CUInt(iPageIndex), dLeft, dTop, dWidth, dHeight)

        Return iRetValue
    End Function

#End Region


End Class
