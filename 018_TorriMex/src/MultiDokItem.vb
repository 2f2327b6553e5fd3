' Shows the pages of one document as thumbnails in a list view, under a name label, a label with
' page and selection counts, and a checkbox. FullRefresh and RefreshAfterDocumentOperation fetch
' the page ids and preview images from a ToolboxHelper, choosing archive or trashbox calls by
' m_MultiDokType, and tag each list item with its PageInformation. Clicks, keys, the wheel,
' context-menu commands, drag and drop, and renaming in an overlay textbox are not carried out
' here; each is raised as an event carrying the document identifier for the host to handle. During
' a drag, m_bMouseDown, m_MouseDownPos, LastItemOver and arrow markers in item captions track drag
' start and drop position, while m_strLastNotified_ItemMouseHover keeps hover notifications to one
' per change.
Imports TorriMex.Telratro
Imports System.Runtime.InteropServices

Public Class MultiDokItem


    ''' <summary>
    ''' Set only by a left-button MouseDown that was not taken as a quick double click; MouseMove
    ''' starts a drag only while it is True, and Leave, MouseLeave, MouseUp, DoubleClick and
    ''' DragDrop clear it.
    ''' </summary>
    Dim m_bMouseDown As Boolean
    Dim m_bIsFocussed As Boolean
    Private m_strDocIdentifier As String
    Private m_MultiDokType As MultiDokType
    Private m_clsLang As ClsLanguage
    ''' <summary>
    ''' The item that got drop markers in the previous DragOver, so they can be cleared once the
    ''' pointer moves to another item; DragLeave only strips markers when this is set.
    ''' </summary>
    Private LastItemOver As ListViewItem
    ''' <summary>
    ''' Origin of the drag threshold test in ListView1_MouseMove; MouseUp resets it to an empty
    ''' Point.
    ''' </summary>
    Private m_MouseDownPos As Point
    ''' <summary>
    ''' Drop markers are added to and removed from item captions as plain text, so every clean-up
    ''' works by Replace on these exact strings; a caption that already held one of them would lose
    ''' it too.
    ''' </summary>
    Const LEFTARROW = "<---- "
    Const RIGHTARROW = " ---->"
    Private m_Font_normal As Font
    Private m_Font_bold As Font
    Private m_strDeletionReason As String
    Private m_strDeletionTimestamp As String
    ''' <summary>
    ''' Text read from the clipboard on a single click of Label1 and written back on a double click;
    ''' empty means nothing is restored.
    ''' </summary>
    Private m_strClipboardContent As String
    ''' <summary>
    ''' Time of the previous list MouseDown, used to spot two quick clicks within 300 ms.
    ''' </summary>
    Private m_lastMouseDown As Date
    ''' <summary>
    ''' While True, ShowTextbox and HideTextbox return at once, so no rename overlay can be opened
    ''' or closed.
    ''' </summary>
    Public m_bAutoFeedGUI As Boolean
    Private WithEvents m_Tooltip As ToolTip
    Private WithEvents m_EasyGUI As clsEasyGUI
    ''' <summary>
    ''' Page id last sent through ItemMouseHover, or "" after a clear notification; handlers raise
    ''' only when this changes, so the host never gets the same page twice in a row.
    ''' </summary>
    Private m_strLastNotified_ItemMouseHover As String

    ''' <summary>
    ''' Used by FullRefresh to send LVM_SETICONSPACING to the list view, whose lParam packs the
    ''' horizontal spacing in the low word and the vertical spacing in the high word.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Declare Function QueryPerformanceCounter Lib "kernel32" (ByRef lpPerformanceCount As Long) As Long
    Private Declare Function QueryPerformanceFrequency Lib "kernel32" (ByRef lpFrequency As Long) As Long
    Private Declare Function ShowScrollBar Lib "user32" (ByVal hwnd As IntPtr, ByVal wBar As Integer, ByVal bShow As Boolean) As Integer
    Private Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
    Private Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewInteger As Integer) As Integer
    Const SB_HORZ = 0
    Const SB_VERT = 1
    Const SB_BOTH = 3
    Private Const WM_NCCALCSIZE As Integer = &H83
    Private Const GWL_STYLE As Integer = -16
    Private Const WS_HSCROLL As Integer = &H100000    '  horizontal scroll bar
    Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' LVM_FIRST + 53 gives &amp;H1035.
    ''' </summary>
    Const LVM_SETICONSPACING As Integer = LVM_FIRST + 53
    Const SB_LINEUP As Long = 0
    Const SB_LINEDOWN As Long = 1
    Const WM_VSCROLL As Long = &H115



    ''' <summary>
    ''' Delta is passed on unchanged from the wheel event; the list view does not scroll by itself,
    ''' because both wheel handlers mark the event handled.
    ''' </summary>
    Public Event MouseWheel2(ByVal strDocIdentifier As String, ByVal iDirection As Integer)
    ''' <summary>
    ''' The insert position is -1 to place the pages before the target page and 1 to place them
    ''' after it; the target id is "" when pages from another document are dropped on empty space.
    ''' </summary>
    Public Event DragDropPages(ByVal strDocIdentifier As String, ByVal lstSelectedPages As List(Of PageInformation), ByVal strDropPageIdentifier As String, ByVal iInsertPosition As Integer)
    Public Event ViewSelectedItem(ByVal strDocIdentifier As String, ByVal iSelectedPageIndex As Integer)
    Public Event DocumentSelected(ByVal strDocIdentifier As String)
    Public Event DocumentSelectedViaMouseclick(ByVal strDocIdentifier As String, ByVal bChecked As Boolean)
    Public Event SplitDocument(ByVal strDocIdentifier As String)
    Public Event RenameDocument(ByVal strDocIdentifier As String, ByVal strNewName As String)
    Public Event RenameDocumentFinished(ByVal strDocIdentifier As String, ByVal strNewName As String)
    Public Event DeleteDocument(ByVal strDocIdentifier As String)

    Public Event DeleteSelectedPages(ByVal strDocIdentifier As String, ByVal strDocName As String, ByVal lstPagesToDelete As List(Of PageInformation))
    Public Event CopySelectedPages(ByVal lstPagesToCopy As List(Of PageInformation))
    Public Event CutSelectedPages(ByVal lstPagesToCut As List(Of PageInformation), ByVal strDocIdentifier As String, ByVal strDocumentName As String)
    ''' <summary>
    ''' The position is the index of the single selected page, or -1 when no page is selected.
    ''' </summary>
    Public Event PastePages(ByVal strDocIdentifier As String, ByVal iPosition As Integer)
    Public Event CopyPageToClipboard(ByVal aDocIdentifier As String, ByVal aPageIdentifier As String)
    ''' <summary>
    ''' Raised with False when the rename textbox opens and with True by a one-shot timer 500 ms
    ''' after editing ends.
    ''' </summary>
    Public Event LockScanEvent(ByVal bEnabled As Boolean)

    Public Event ListviewKeyDown(ByVal strDocIdentifier As String)
    Public Event ListviewKeyUp(ByVal strDocIdentifier As String)
    ''' <summary>
    ''' Raised just before DoDragDrop starts, so the host can record which document and pages are
    ''' being dragged.
    ''' </summary>
    Public Event SetDragDropSourceDocument(ByVal strDocIdentifier As String, ByVal alstPages As List(Of PageInformation))
    ''' <summary>
    ''' ByRef pair filled in by the host during DragDrop; arguments the host leaves untouched stay
    ''' "" and empty, which makes the drop count as coming from another document.
    ''' </summary>
    Public Event GetDragDropSourceDocument(ByRef strDocIdentifier As String, ByRef alstPages As List(Of PageInformation))

    Public Event PageSelectionChanged(ByVal strDocIdentifier As String, ByVal aPageInfo As PageInformation)

    ''' <summary>
    ''' Empty strings for both arguments mean the pointer is no longer over a page.
    ''' </summary>
    Public Event ItemMouseHover(ByVal strDocIdentifier As String, ByVal strPageIdentifier As String)
    Public Event ListViewMouseHover(ByVal strDocIdentifier As String, ByVal strPageIdentifier As String)
    Public Event EditRotateLeft()
    Public Event EditRotateRight()
    Public Event EditCut(ByVal strDocIdentifier As String, ByVal strPageIdentifier As String)
    Public Event DragDropImport(ByVal strFilepaths As List(Of String))

    ''' <summary>
    ''' True only while CheckBox1_MouseClick raises its event; click handlers on the label, panels,
    ''' list and the control itself check it so that no DocumentSelected is raised at the same time.
    ''' </summary>
    Private m_bLockOtherDocumentSelectedEvent As Boolean
    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click
        If m_bLockOtherDocumentSelectedEvent Then
            Exit Sub
        End If
        RaiseEvent DocumentSelected(m_strDocIdentifier)
    End Sub

  
    ''' <summary>
    ''' The second click should not start a drag, so drag state is cleared. This handler always asks
    ''' to view page 0, while ListView1_MouseDoubleClick runs for the same double click with the
    ''' selected index, so the host can receive ViewSelectedItem twice.
    ''' </summary>
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        m_bMouseDown = False
        RaiseEvent ViewSelectedItem(m_strDocIdentifier, 0)
    End Sub

    ''' <summary>
    ''' Called once from the constructor; each further call attaches another set of the same
    ''' handlers, so every hover notification would be handled once per call.
    ''' </summary>
    Public Sub ConnectListViewEvent_ItemMouseHover()
        AddHandler ListView1.MouseMove, AddressOf Handle_MouseMove
        AddHandler ListView1.MouseLeave, AddressOf Handle_MouseLeave
        AddHandler ListView1.MouseEnter, AddressOf Handle_MouseEnter
    End Sub

    Private Sub Handle_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A clear notification is sent only when a page was announced before, so entering an empty
        ' list view raises nothing.
        If m_strLastNotified_ItemMouseHover = "" Then Exit Sub
        m_strLastNotified_ItemMouseHover = ""
        RaiseEvent ItemMouseHover("", "")
    End Sub

    Private Sub Handle_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Leaving the list view after hovering a page sends one clear notification with empty ids.
        If m_strLastNotified_ItemMouseHover = "" Then Exit Sub
        m_strLastNotified_ItemMouseHover = ""
        RaiseEvent ItemMouseHover("", "")
    End Sub

    ''' <summary>
    ''' Hit-tests the pointer against the list items and reports the page id under it. Negative
    ''' coordinates count as no item. An item without a Tag counts as empty space. Example: moving
    ''' from page A to page B raises (doc, B); moving on within B raises nothing; moving onto the
    ''' gap raises ("", "") once.
    ''' </summary>
    Private Sub Handle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim lv1 As ListView = DirectCast(sender, ListView)
        If Not lv1 Is Nothing Then

            '--- avoid endless events ...
            If lv1.Items.Count = 0 Then Exit Sub

            ' Negative coordinates can arrive while the mouse is captured outside the control;
            ' they are treated as no item instead of being hit-tested.
            Dim lvItem As ListViewItem = If(e.X < 0 OrElse e.Y < 0, Nothing, ListView1.HitTest(e.Location).Item)
            If lvItem Is Nothing = False Then
                If Not lvItem.Tag Is Nothing Then
                    Dim PageInfo As PageInformation = DirectCast(lvItem.Tag, PageInformation)
                    If Not m_strLastNotified_ItemMouseHover = PageInfo.strPageIdentifier Then
                        m_strLastNotified_ItemMouseHover = PageInfo.strPageIdentifier
                        RaiseEvent ItemMouseHover(m_strDocIdentifier, PageInfo.strPageIdentifier)
                    End If
                Else
                    If m_strLastNotified_ItemMouseHover = "" Then Exit Sub
                    m_strLastNotified_ItemMouseHover = ""
                    RaiseEvent ItemMouseHover("", "")
                End If
            Else
                If m_strLastNotified_ItemMouseHover = "" Then Exit Sub
                m_strLastNotified_ItemMouseHover = ""
                RaiseEvent ItemMouseHover("", "")
            End If
        End If

    End Sub

    Private Sub ListView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragDrop
        '--- check data format first ...
        Dim sArr() As String = e.Data.GetFormats(False)
        ' A file drop is handled before any page logic and ends the handler, so files never reach
        ' the reorder path, even when reading the file list throws.
        For i As Integer = 0 To sArr.Length - 1
            ' "FileDrop" is the Windows file-list format; GetData returns the dropped paths as a
            ' string array, and any failure while reading it ends the handler without raising
            ' anything.
            If sArr(i) = "FileDrop" Then
                Try
                    Dim sDragDropFilepathes() As String = DirectCast(e.Data.GetData("FileDrop"), String())
                    Dim alstFilepaths As New List(Of String)
                    For Each Filepath As String In sDragDropFilepathes
                        alstFilepaths.Add(Filepath)
                    Next
                    RaiseEvent DragDropImport(alstFilepaths)
                Catch ex As Exception
                    Exit Sub
                End Try
                Exit Sub
            End If
        Next


        '--- dragging left or right side of item ...
        Dim strSourceDocIdentifier As String = ""
        ' The page list comes from the host via GetDragDropSourceDocument, not from this list
        ' view's selection, in both branches below.
        Dim lstSelectedPages As New List(Of PageInformation)
        RaiseEvent GetDragDropSourceDocument(strSourceDocIdentifier, lstSelectedPages)
        ' A drop counts as foreign whenever the host reports a different source id, including ""
        ' when no handler fills the ByRef arguments.
        If DocumentIdentifier <> strSourceDocIdentifier Then
            '--- pages coming from another document ...
            Dim TargetPoint As Point
            ' DragEventArgs carries screen coordinates, so they are converted to list-view client
            ' coordinates before hit-testing.
            TargetPoint = ListView1.PointToClient(New Point(e.X, e.Y))
            Dim TargetItem As ListViewItem
            TargetItem = ListView1.GetItemAt(TargetPoint.X, TargetPoint.Y)

            Dim strTargetItemIdentifier As String = ""
            '--- default to insert behind the target item ...
            Dim LeftRight As Integer = 0
            If Not TargetItem Is Nothing Then
                Dim PageInfo As PageInformation = TargetItem.Tag
                Dim itemBounds As Rectangle = TargetItem.GetBounds(ItemBoundsPortion.Entire)

                '--- Take half the width of the ListViewItem and add it to the X position.
                '--- This will be the target point at the END of the first half, so before the second half starts.
                If TargetPoint.X < itemBounds.X + (itemBounds.Width / 2) Then
                    '--- we are on the left:
                    LeftRight = -1
                Else
                    LeftRight = 1
                End If
                strTargetItemIdentifier = PageInfo.strPageIdentifier
            End If

            m_bMouseDown = False
            If LeftRight < 0 Then
                ' With no target item LeftRight stays 0 and falls through to the else branch, so a
                ' foreign drop on empty space is sent with position 1 and an empty target id.
                RaiseEvent DragDropPages(m_strDocIdentifier, lstSelectedPages, strTargetItemIdentifier, -1)
            Else
                RaiseEvent DragDropPages(m_strDocIdentifier, lstSelectedPages, strTargetItemIdentifier, 1)
            End If
        Else
            '--- selected pages of same document ...
            If ListView1.SelectedItems.Count = 0 Then
                Return
            Else
                Dim TargetPoint As Point
                TargetPoint = ListView1.PointToClient(New Point(e.X, e.Y))
                Dim TargetItem As ListViewItem
                TargetItem = ListView1.GetItemAt(TargetPoint.X, TargetPoint.Y)
                If TargetItem Is Nothing = False Then
                    m_bMouseDown = False
                    Dim PageInfo As PageInformation = TargetItem.Tag
                    Dim itemBounds As Rectangle = TargetItem.GetBounds(ItemBoundsPortion.Entire)

                    '--- default to insert behind the target item ...
                    Dim LeftRight As Integer = 0
                    If TargetPoint.X < itemBounds.X + (itemBounds.Width / 2) Then
                        '--- we are on the left:
                        LeftRight = -1
                    Else
                        LeftRight = 1
                    End If

                    If LeftRight < 0 Then
                        RaiseEvent DragDropPages(m_strDocIdentifier, lstSelectedPages, PageInfo.strPageIdentifier, -1)
                    Else
                        RaiseEvent DragDropPages(m_strDocIdentifier, lstSelectedPages, PageInfo.strPageIdentifier, 1)
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Picks the drag effect on entry. A list-view selection (the object DoDragDrop passes from
    ''' MouseMove) is allowed as Move. Dropped files are allowed as Copy only when this document has
    ''' no pages and every path ends in .png, .tif, .tiff, .jpg or .pdf, case-insensitively.
    ''' Example: a.PDF and b.jpg give Copy; adding c.docx makes NoMatch 1, and the files are not
    ''' accepted.
    ''' </summary>
    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter

        Dim i As Integer
        Dim iMatch, iNoMatch As Integer

        '--- iterate through the DataFormats array, looking
        '--- for an acceptable format.
        For i = 0 To (e.Data.GetFormats().Length - 1)
            ' The format name is the full type name of the SelectedListViewItemCollection passed
            ' to DoDragDrop.
            If e.Data.GetFormats()(i).Equals("System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                e.Effect = DragDropEffects.Move
            ElseIf e.Data.GetFormats()(i).Equals("FileDrop") Then
                '--- only allow files or files with certain filetypes
                If ListView1.Items.Count = 0 Then
                    Dim sDragDropFilepathes() As String = DirectCast(e.Data.GetData("FileDrop"), String())
                    Dim lstFilepaths As New List(Of String)
                    Dim NoMatch As Integer = 0
                    For Each Filepath As String In sDragDropFilepathes
                        ' Lower-casing first makes the extension check case-insensitive.
                        Dim strlower As String = Filepath.ToLower
                        If Not (strlower.EndsWith(".png") Or strlower.EndsWith(".tif") Or strlower.EndsWith(".tiff") Or strlower.EndsWith(".jpg") Or strlower.EndsWith(".pdf")) Then
                            NoMatch += 1
                        End If
                    Next
                    If NoMatch = 0 Then
                        e.Effect = DragDropEffects.Copy
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Strips both markers from every item, but only when a DragOver has set LastItemOver;
    ''' LastItemOver itself is not reset here.
    ''' </summary>
    Private Sub ListView1_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DragLeave
        If Not LastItemOver Is Nothing Then
            ' This strips both markers from every item.
            For Each lvItem As ListViewItem In ListView1.Items
                If lvItem.Text.Contains(LEFTARROW) Or lvItem.Text.Contains(RIGHTARROW) Then
                    lvItem.Text = lvItem.Text.Replace(LEFTARROW, "").Replace(RIGHTARROW, "")
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs repeatedly while something is dragged over the list. It scrolls near the edges, then
    ''' redraws the insertion markers around the page under the pointer, so that arrows from both
    ''' sides point at the gap where the pages will land. Example with pages "2", "3", "4" and the
    ''' pointer on the left half of "3": the captions become "2 ----&gt;", "&lt;---- 3" and "4".
    ''' </summary>
    Private Sub ListView1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragOver
        Dim HoverPoint As Point
        HoverPoint = ListView1.PointToClient(New Point(e.X, e.Y))
        Dim HoverItem As ListViewItem
        HoverItem = ListView1.GetItemAt(HoverPoint.X, HoverPoint.Y)
        If Not HoverItem Is Nothing Then
            ' Within 20 px of the left edge the previous item is scrolled into view, and within 20
            ' px of the right edge the next one, so a drag can reach pages outside the visible
            ' area.
            If HoverItem.Index > 0 And HoverPoint.X < 20 Then
                ListView1.EnsureVisible(HoverItem.Index - 1)
            ElseIf HoverItem.Index < ListView1.Items.Count - 1 And HoverPoint.X > Me.ListView1.Width - 20 Then
                ListView1.EnsureVisible(HoverItem.Index + 1)
            End If

            Dim TargetPoint As Point
            TargetPoint = ListView1.PointToClient(New Point(e.X, e.Y))
            Dim TargetItem As ListViewItem
            TargetItem = ListView1.GetItemAt(TargetPoint.X, TargetPoint.Y)
            Dim itemBounds As Rectangle = TargetItem.GetBounds(ItemBoundsPortion.Entire)

            '--- default to insert behind the target item ...
            Dim LeftRight As Integer = 0
            '--- Take half the width of the ListViewItem and add it to the X position.
            '--- This will be the target point at the END of the first half, so before the second half starts.
            If TargetPoint.X < itemBounds.X + (itemBounds.Width / 2) Then
                '--- we are on the left:
                LeftRight = -1
            Else
                LeftRight = 1
            End If

            If Not TargetItem Is Nothing Then
                Dim DragDropIndex As Integer = TargetItem.Index

                ' The target's neighbours and the target itself are stripped first, so the markers
                ' added below are the only ones around the target.
                If DragDropIndex > 0 Then
                    If ListView1.Items(DragDropIndex - 1).Text.Contains(LEFTARROW) Then
                        ListView1.Items(DragDropIndex - 1).Text = ListView1.Items(DragDropIndex - 1).Text.Replace(LEFTARROW, "")
                    End If
                    If ListView1.Items(DragDropIndex - 1).Text.Contains(RIGHTARROW) Then
                        ListView1.Items(DragDropIndex - 1).Text = ListView1.Items(DragDropIndex - 1).Text.Replace(RIGHTARROW, "")
                    End If
                End If
                If DragDropIndex < ListView1.Items.Count - 1 Then
                    If ListView1.Items(DragDropIndex + 1).Text.Contains(LEFTARROW) Then
                        ListView1.Items(DragDropIndex + 1).Text = ListView1.Items(DragDropIndex + 1).Text.Replace(LEFTARROW, "")
                    End If
                    If ListView1.Items(DragDropIndex + 1).Text.Contains(RIGHTARROW) Then
                        ListView1.Items(DragDropIndex + 1).Text = ListView1.Items(DragDropIndex + 1).Text.Replace(RIGHTARROW, "")
                    End If
                End If


                If TargetItem.Text.Contains(LEFTARROW) Then
                    TargetItem.Text = TargetItem.Text.Replace(LEFTARROW, "")
                End If
                If TargetItem.Text.Contains(RIGHTARROW) Then
                    TargetItem.Text = TargetItem.Text.Replace(RIGHTARROW, "")
                End If

                ' Left half: the target gets a leading arrow and loses any trailing one. Right
                ' half: the reverse.
                If Not TargetItem.Text.Contains(LEFTARROW) Then
                    If LeftRight < 0 Then
                        TargetItem.Text = LEFTARROW & TargetItem.Text
                        TargetItem.Text = TargetItem.Text.Replace(RIGHTARROW, "")
                    End If
                End If
                If Not TargetItem.Text.Contains(RIGHTARROW) Then
                    If LeftRight > 0 Then
                        TargetItem.Text = TargetItem.Text & RIGHTARROW

                        TargetItem.Text = TargetItem.Text.Replace(LEFTARROW, "")
                    End If
                End If


                ' The neighbour on the far side of the gap gets the matching arrow, and the
                ' neighbour on the near side loses it, so only the two items around the gap carry
                ' markers.
                If DragDropIndex > 0 Then
                    If LeftRight < 0 Then
                        '--- dropping before the current item:
                        If ListView1.Items(DragDropIndex - 1).Text.Contains(RIGHTARROW) = False Then
                            ListView1.Items(DragDropIndex - 1).Text = ListView1.Items(DragDropIndex - 1).Text & RIGHTARROW
                        End If
                    Else
                        '--- removing the ARROW to the right:
                        If ListView1.Items(DragDropIndex - 1).Text.Contains(RIGHTARROW) = True Then
                            ListView1.Items(DragDropIndex - 1).Text = ListView1.Items(DragDropIndex - 1).Text.Replace(RIGHTARROW, "")
                        End If
                    End If
                End If

                If DragDropIndex < ListView1.Items.Count - 1 Then
                    If LeftRight > 0 Then
                        '--- dropping after the current item:
                        If ListView1.Items(DragDropIndex + 1).Text.Contains(LEFTARROW) = False Then
                            ListView1.Items(DragDropIndex + 1).Text = LEFTARROW & ListView1.Items(DragDropIndex + 1).Text
                        End If
                    Else
                        '--- removing the ARROW to the left:
                        If ListView1.Items(DragDropIndex + 1).Text.Contains(LEFTARROW) = True Then
                            ListView1.Items(DragDropIndex + 1).Text = ListView1.Items(DragDropIndex + 1).Text.Replace(LEFTARROW, "")
                        End If
                    End If
                End If

                ' The item marked on the previous pass is cleaned once the pointer has moved to a
                ' different item.
                If Not LastItemOver Is Nothing Then
                    If LastItemOver.Equals(TargetItem) = False Then
                        If LastItemOver.Text.Contains(LEFTARROW) = True Or LastItemOver.Text.Contains(RIGHTARROW) = True Then
                            LastItemOver.Text = LastItemOver.Text.Replace(LEFTARROW, "").Replace(RIGHTARROW, "")
                        End If
                    End If
                End If
            Else
                If Not LastItemOver Is Nothing Then
                    If LastItemOver.Text.Contains(LEFTARROW) Then
                        LastItemOver.Text = LastItemOver.Text.Replace(LEFTARROW, "").Replace(RIGHTARROW, "")
                    End If
                End If
            End If
            ' Remembered for the next DragOver and for DragLeave.
            LastItemOver = TargetItem
        End If


    End Sub

    Private Sub ListView1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.GotFocus

    End Sub


    ''' <summary>
    ''' The up and down arrow keys are handed to the host instead of moving the list-view selection;
    ''' marking them handled keeps the list view from acting on them.
    ''' </summary>
    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        If e.KeyCode = Keys.Down Then
            RaiseEvent ListviewKeyDown(m_strDocIdentifier)
            e.Handled = True
        ElseIf e.KeyCode = Keys.Up Then
            RaiseEvent ListviewKeyUp(m_strDocIdentifier)
            e.Handled = True
        End If
    End Sub

    Private Sub ListView1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Leave
        m_bMouseDown = False
    End Sub

    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' A double click on exactly one selected page views that page; any other selection views
        ' page 0.
        If ListView1.SelectedIndices.Count = 1 Then
            RaiseEvent ViewSelectedItem(m_strDocIdentifier, ListView1.SelectedIndices(0))
        Else
            RaiseEvent ViewSelectedItem(m_strDocIdentifier, 0)
        End If
    End Sub

    ''' <summary>
    ''' Every press selects the document, without the checkbox lock check. Two presses within 300 ms
    ''' while no page is selected are taken as a double click: the first page is selected and
    ''' viewed, and no drag is armed.
    ''' </summary>
    Private Sub ListView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
        RaiseEvent DocumentSelected(DocumentIdentifier)

        Dim DateNow As Date = Date.Now

        ' Ticks are 100-ns units, so dividing by 10^4 gives milliseconds. Example: 2,500,000 ticks
        ' between presses give 250 ms, which is below the 300 ms limit.
        Dim lngElapsedMs As Long = (DateNow.ToUniversalTime.Ticks - m_lastMouseDown.ToUniversalTime.Ticks) / 10 ^ 4
        m_lastMouseDown = DateNow

        If lngElapsedMs < 300 And ListView1.SelectedIndices.Count = 0 Then
            '--- a quick succession of two clicks w/o any selection is hereby interpreted
            '--- as a double click ...
            If ListView1.Items.Count > 0 Then
                ListView1.Items(0).Selected = True
                ListView1.Items(0).Focused = True
                RaiseEvent ViewSelectedItem(m_strDocIdentifier, 0)
            End If

            Exit Sub
        End If


        ' Only the left button arms a drag; the press position becomes the origin of the threshold
        ' test in MouseMove.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            m_bMouseDown = True
            m_MouseDownPos = e.Location
        End If

    End Sub

    Private Sub ListView1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.MouseEnter

    End Sub

    Private Sub ListView1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.MouseHover

    End Sub

    ''' <summary>
    ''' Leaving the list cancels a pending drag and strips the markers from every item.
    ''' Handle_MouseLeave, attached to the same event, sends the hover clear separately.
    ''' </summary>
    Private Sub ListView1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.MouseLeave
        m_bMouseDown = False
        For i As Integer = 0 To ListView1.Items.Count - 1
            If ListView1.Items(i).Text.Contains(LEFTARROW) Then
                ListView1.Items(i).Text = ListView1.Items(i).Text.Replace(LEFTARROW, "")
            End If
            If ListView1.Items(i).Text.Contains(RIGHTARROW) Then
                ListView1.Items(i).Text = ListView1.Items(i).Text.Replace(RIGHTARROW, "")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Drags start only in archive documents and only after the pointer has moved, with the button
    ''' still down, at least the system double-click rectangle away from the press point. Example:
    ''' with a 4x4 rectangle, a press at (10,10) starts a drag at (14,10) but not at (13,10).
    ''' </summary>
    Private Sub ListView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseMove

        If m_MultiDokType = MultiDokType.Archive Then
            If m_bMouseDown Then
                If e.Button <> Windows.Forms.MouseButtons.None Then
                    Dim MoveX As Integer = e.X - m_MouseDownPos.X
                    Dim MoveY As Integer = e.Y - m_MouseDownPos.Y
                    If System.Math.Abs(MoveX) >= System.Windows.Forms.SystemInformation.DoubleClickSize.Width OrElse _
                       System.Math.Abs(MoveY) >= System.Windows.Forms.SystemInformation.DoubleClickSize.Height Then
                        ' Cleared before the blocking DoDragDrop, so mouse moves during or after
                        ' the drag cannot start another one.
                        m_bMouseDown = False

                        '--- put all selected page information into a collection!
                        Dim asl As New List(Of PageInformation)
                        For i As Integer = 0 To ListView1.SelectedItems.Count - 1
                            asl.Add(DirectCast(ListView1.SelectedItems(i).Tag, PageInformation))
                        Next

                        ' The host is told the source document and pages before the drag begins,
                        ' so a DragDrop on any item can ask for them via
                        ' GetDragDropSourceDocument.
                        RaiseEvent SetDragDropSourceDocument(DocumentIdentifier, asl)
                        ListView1.DoDragDrop(Me.ListView1.SelectedItems, DragDropEffects.Move)
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        ' Only Ctrl on its own counts here; Ctrl with Shift does not raise DocumentSelected.
        If Control.ModifierKeys = Keys.Control Then
            RaiseEvent DocumentSelected(m_strDocIdentifier)
        End If
        m_MouseDownPos = Nothing
        m_bMouseDown = False
        ' Any drop markers still on the items are removed when the button is released.
        For i As Integer = 0 To ListView1.Items.Count - 1
            If ListView1.Items(i).Text.Contains(LEFTARROW) Then
                ListView1.Items(i).Text = ListView1.Items(i).Text.Replace(LEFTARROW, "")
            End If
            If ListView1.Items(i).Text.Contains(RIGHTARROW) Then
                ListView1.Items(i).Text = ListView1.Items(i).Text.Replace(RIGHTARROW, "")
            End If
        Next
    End Sub

    Private Sub ListView1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseWheel
        RaiseEvent MouseWheel2(m_strDocIdentifier, e.Delta)
        ' WinForms passes HandledMouseEventArgs for wheel events; marking them handled stops the
        ' list view from scrolling itself, so scrolling is left to the host.
        DirectCast(e, HandledMouseEventArgs).Handled = True
    End Sub

  
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' The info label is refreshed on every selection change, while PageSelectionChanged is
        ' raised only when exactly one page is selected.
        UpdateInfoLabel()
        If ListView1.SelectedItems.Count = 1 Then
            RaiseEvent PageSelectionChanged(m_strDocIdentifier, ListView1.SelectedItems(0).Tag)
        End If
    End Sub

    Public ReadOnly Property DocumentIdentifier As String
        Get
            Return m_strDocIdentifier
        End Get
    End Property

    ''' <summary>
    ''' Reflects Label1, which is set by FullRefresh or by UpdateInfoLabel with a name; a rename
    ''' typed into the textbox does not change it here.
    ''' </summary>
    Public ReadOnly Property DocumentName As String
        Get
            Return Label1.Text
        End Get
    End Property

    Public Property CheckboxChecked As Boolean
        Get
            Return Me.CheckBox1.Checked
        End Get
        Set(value As Boolean)
            Me.CheckBox1.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Builds Label2 from translated templates by replacing %d with the counts. Example: 5 pages
    ''' with 2 selected give the plural total text for 5, a comma, then the selected text for 2;
    ''' with 0 pages and no selection Label2 becomes empty. An empty name argument leaves Label1 as
    ''' it is. Trashbox items keep Label2 as FullRefresh filled it with the deletion details.
    ''' </summary>
    Public Sub UpdateInfoLabel(Optional ByVal strDocumentName As String = "")
        If strDocumentName.Length > 0 Then
            Label1.Text = strDocumentName
        End If
        Dim strPagesTotal As String = ""
        If ListView1.Items.Count = 1 Then
            strPagesTotal = m_clsLang.GetText("docs_view_item_page", " %d page").Replace("%d", 1)
        ElseIf ListView1.Items.Count > 1 Then
            ' The plural total has an empty fallback text, so without a translation only the
            ' selection part can show.
            strPagesTotal = m_clsLang.GetText("docs_view_item_pages", "").Replace("%d", ListView1.Items.Count)
        End If

        Dim strPagesSelected As String = ""
        If ListView1.SelectedItems.Count = 1 Then
            strPagesSelected = m_clsLang.GetText("docs_view_item_page_selected", "%d page selected").Replace("%d", 1)
        ElseIf ListView1.SelectedItems.Count > 1 Then
            strPagesSelected = m_clsLang.GetText("docs_view_item_pages_selected", "%d pages selected").Replace("%d", ListView1.SelectedItems.Count)
        End If

        If m_MultiDokType = MultiDokType.Trashbox Then
        Else
            If strPagesSelected.Length > 0 Then
                Label2.Text = strPagesTotal & ", " & strPagesSelected
            Else
                Label2.Text = strPagesTotal
            End If

        End If
    End Sub

    Public Property IsFocussed As Boolean
        Get
            Return m_bIsFocussed
        End Get
        Set(value As Boolean)
            m_bIsFocussed = value
        End Set
    End Property

    ''' <summary>
    ''' Sets up fonts, state and colour, loads the pages through FullRefresh, hides the rename
    ''' textbox and hooks the hover handlers. BackColor2 is set before FullRefresh because it is the
    ''' background used for the preview images. Both menu icons are loaded from files under the
    ''' application folder, so the constructor depends on those files existing.
    ''' </summary>
    Sub New(ByVal aMultiDokType As MultiDokType, ByVal strDocIdentifier As String, ByVal strDocName As String, ByRef aToolboxHelper As ToolboxHelper, ByVal iItemHeight As Integer, ByRef LangObj As Telratro.ClsLanguage, ByRef aEasyGUI As clsEasyGUI)

        m_clsLang = Nothing
        ' This call is required by the designer.
        InitializeComponent()

        '--- Add any initialization after the InitializeComponent() call.
        m_strClipboardContent = ""
        m_MultiDokType = aMultiDokType
        m_bAutoFeedGUI = False
        m_clsLang = LangObj
        m_EasyGUI = aEasyGUI
        m_Font_normal = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size, System.Drawing.FontStyle.Regular)
        m_Font_bold = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size, System.Drawing.FontStyle.Bold)

        m_bLockOtherDocumentSelectedEvent = False

        m_MouseDownPos = Nothing
        m_bMouseDown = False
        m_strDocIdentifier = strDocIdentifier

        BackColor2 = System.Drawing.Color.White

        FullRefresh(strDocIdentifier, strDocName, aToolboxHelper, iItemHeight)
        m_bIsFocussed = False
        ' RenameDocumentFinished raised here reaches no host handler, since none can be attached
        ' before the constructor returns.
        HideTextbox()
        SplitToolStripMenuItem.Image = CType(New Bitmap(IO.Path.Combine(My.Application.Info.DirectoryPath, "icons", "new icons", "copy_48x48.png")), Image)
        DeleteSelectedPagesToolStripMenuItem.Image = CType(New Bitmap(IO.Path.Combine(My.Application.Info.DirectoryPath, "icons", "new icons", "remov_48x48.png")), Image)

        ' A fixed moment far in the past, so the first MouseDown never falls within the 300 ms
        ' quick-click window.
        m_lastMouseDown = New DateTime(2010, 1, 1, 0, 0, 0)
        Me.BorderStyle = BorderStyle.None


        m_strDeletionReason = ""
        m_strDeletionTimestamp = ""
        ' The file icon loaded above is disposed and replaced by the embedded resource.
        DeleteSelectedPagesToolStripMenuItem.Image.Dispose()
        DeleteSelectedPagesToolStripMenuItem.Image = My.Resources.remov_soft_48x48

        m_Tooltip = New ToolTip
        ConnectListViewEvent_ItemMouseHover()
        m_strLastNotified_ItemMouseHover = ""
    End Sub


    ''' <summary>
    ''' Closes the rename overlay, puts it back over Label1 and re-enables the list and checkbox.
    ''' RenameDocumentFinished is raised with the trimmed text on every call that gets past the
    ''' auto-feed check, whether the edit was confirmed or cancelled, so the host receives the
    ''' textbox text either way.
    ''' </summary>
    Public Sub HideTextbox()

        If m_bAutoFeedGUI = True Then
            Exit Sub
        End If

        ListView1.Enabled = True
        CheckBox1.Enabled = True

        TextBox1.Margin = New Padding(0, 0, 0, 0)
        TextBox1.BorderStyle = BorderStyle.None
        TextBox1.Location = Label1.Location
        TextBox1.Size = Label1.Size
        TextBox1.SendToBack()
        TextBox1.Visible = False
        TextBox1.Enabled = False
        RaiseEvent RenameDocumentFinished(m_strDocIdentifier, TextBox1.Text.Trim)
    End Sub

    Public ReadOnly Property Textbox1Visible As Boolean
        Get
            Return Me.TextBox1.Visible
        End Get
    End Property

    ''' <summary>
    ''' Opens the rename overlay over the document name. The list and checkbox are disabled while
    ''' editing, and the host is told to lock scanning.
    ''' </summary>
    Public Sub ShowTextbox()

        If m_bAutoFeedGUI = True Then
            '--- EasyGUI is working...
            Exit Sub
        End If

        RaiseEvent LockScanEvent(False)

        ListView1.Enabled = False
        CheckBox1.Enabled = False

        TextBox1.Margin = New Padding(0, 0, 0, 0)
        TextBox1.BorderStyle = BorderStyle.Fixed3D
        ' Label1's position is relative to its container, so the offsets of each enclosing
        ' container are added to place the textbox at the same spot in this control's coordinates.
        TextBox1.Location = Label1.Location + CType(TLP_Label1_Label2.Location, Drawing.Size) + CType(Panel4.Location, Drawing.Size) + CType(TableLayoutPanel1.Location, Drawing.Size) + CType(Panel3.Location, Drawing.Size)
        TextBox1.Multiline = False
        TextBox1.Size = Label1.Size
        TextBox1.BringToFront()
        TextBox1.Visible = True
        TextBox1.Enabled = True
        ' The textbox starts with the current name and takes focus, so typing replaces the name at
        ' once.
        TextBox1.Text = Label1.Text
        TextBox1.Focus()
        TextBox1.TextAlign = HorizontalAlignment.Left
        TextBox1.Font = Label1.Font

    End Sub

    ''' <summary>
    ''' The getter reads Panel1, while the setter paints six controls. The same colour is passed as
    ''' the background when preview images are rendered.
    ''' </summary>
    Public Property BackColor2 As System.Drawing.Color
        Get
            Return Panel1.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ListView1.BackColor = value
            Label1.BackColor = value
            Label2.BackColor = value
            TableLayoutPanel1.BackColor = value
            Panel1.BackColor = value
            Panel2.BackColor = value
        End Set
    End Property

    Private Sub Int_GetPageImage(ByRef aToolboxHelper As ToolboxHelper, ByVal strPageIdentifier As String, ByVal strImageType As String, ByRef aBitmap As Bitmap, ByVal aBackColor As Color)
        ' Clipboard documents have no image source here, so for them the bitmap is left as
        ' created.
        Select Case m_MultiDokType
            Case MultiDokType.Archive
                aToolboxHelper.GetPageImage_Archive(strPageIdentifier, strImageType, aBitmap, aBackColor, True)
            Case MultiDokType.Trashbox
                aToolboxHelper.GetPageImage_Trashbox(strPageIdentifier, strImageType, aBitmap, aBackColor, True)
            Case MultiDokType.Clipboard

        End Select
    End Sub


    ''' <summary>
    ''' Rebuilds the items after pages changed but keeps the image cache. A preview is fetched only
    ''' for page ids not cached yet, so a page whose content changed under the same id keeps its old
    ''' thumbnail until UpdatePageImage is called.
    ''' </summary>
    Public Sub RefreshAfterDocumentOperation(ByRef aToolboxHelper As ToolboxHelper)
        SuspendLayout()
        ListView1.BeginUpdate()
        If ListView1.Items.Count > 0 Then
            ListView1.Items.Clear()

        End If

        Dim lngTotalPagesCount As Integer = Int_GetPageCount(aToolboxHelper, m_strDocIdentifier)
        Dim alstPages As List(Of PageInformation) = Int_GetPageIds(aToolboxHelper, m_strDocIdentifier)
        Dim i As Integer = 1
        For Each aPageInfo As PageInformation In alstPages
            ' The caption is the 1-based position, and the item key and image key are both the
            ' page id.
            Dim tmp As ListViewItem = ListView1.Items.Add(CStr(i), aPageInfo.strPageIdentifier)
            tmp.ImageKey = aPageInfo.strPageIdentifier
            tmp.Tag = aPageInfo

            '--- images ...
            If Not ImageList1.Images.ContainsKey(aPageInfo.strPageIdentifier) Then
                Using aBitmap As New Bitmap(256, 256, Imaging.PixelFormat.Format24bppRgb)
                    Int_GetPageImage(aToolboxHelper, aPageInfo.strPageIdentifier, "PREVIEW8", aBitmap, BackColor2)
                    ' The rendered bitmap is disposed at End Using, so a copy goes into the image
                    ' list.
                    ImageList1.Images.Add(aPageInfo.strPageIdentifier, aBitmap.Clone)
                End Using
            End If
            i += 1
        Next

        Me.ListView1.EndUpdate()
        Me.ResumeLayout()
    End Sub
    Private Function Int_GetPageCount(ByRef aToolboxHelper As ToolboxHelper, ByVal strDocIdentifier As String) As Integer
        ' -1 stays the result for clipboard documents, which have no count source.
        Dim lngTotalPagesCount As Integer = -1
        Select Case m_MultiDokType
            Case MultiDokType.Archive
                lngTotalPagesCount = aToolboxHelper.GetPageCount_Archive(strDocIdentifier)
            Case MultiDokType.Trashbox
                lngTotalPagesCount = aToolboxHelper.GetPageCount_Trashbox(strDocIdentifier)
            Case MultiDokType.Clipboard

        End Select

        Return lngTotalPagesCount
    End Function

    ''' <summary>
    ''' Clears the items and the image cache, sizes the view from iItemHeight, renders every page
    ''' preview and fills the list. Example: iItemHeight 200 gives 160x160 tiles, 120x120 images,
    ''' 124x124 icon spacing and a 10 pt font. Pages are read for strDocIdentifier, but the id
    ''' stored in the control, which the events and the trashbox lookup use, is not changed here.
    ''' </summary>
    Public Sub FullRefresh(ByVal strDocIdentifier As String, ByVal strDocName As String, ByRef aToolboxHelper As ToolboxHelper, ByVal iItemHeight As Integer, Optional ByVal bEnsureVisibleLastElement As Boolean = False)
        Me.SuspendLayout()
        Me.ListView1.SuspendLayout()
        ListView1.BeginUpdate()
        If ListView1.Items.Count > 0 Then
            ListView1.Items.Clear()
        End If
        If ImageList1.Images.Count > 0 Then
            ImageList1.Images.Clear()
        End If

        Label1.Text = strDocName


        Me.Dock = DockStyle.Fill
        Me.Margin = New Padding(0, 0, 0, 0)
        If iItemHeight < 180 Then
            ListView1.TileSize = New Drawing.Size(40, 40)
            ListView1.View = View.LargeIcon
            ImageList1.ImageSize = New Drawing.Size(40, 40)
            ListView1.Alignment = ListViewAlignment.Left
            ' &H2D0000 is 45 shifted into the high word, so spacing is 45 horizontally and 45
            ' vertically; the other tiers pack 98, 124 and 170 the same way.
            SendMessage(ListView1.Handle, LVM_SETICONSPACING, 0, (45 + &H2D0000))
            ListView1.Font = New Font(Me.Font.FontFamily.Name, 6)
        ElseIf iItemHeight = 180 Then
            ListView1.TileSize = New Drawing.Size(90, 90)
            ListView1.View = View.LargeIcon
            ImageList1.ImageSize = New Drawing.Size(84, 84)
            ListView1.Alignment = ListViewAlignment.Left
            SendMessage(ListView1.Handle, LVM_SETICONSPACING, 0, (98 + &H620000))
            ListView1.Font = New Font(Me.Font.FontFamily.Name, 8)
        ElseIf iItemHeight > 180 Then
            ListView1.TileSize = New Drawing.Size(160, 160)
            ListView1.View = View.LargeIcon
            ImageList1.ImageSize = New Drawing.Size(120, 120)
            ListView1.Alignment = ListViewAlignment.Left
            SendMessage(ListView1.Handle, LVM_SETICONSPACING, 0, (124 + &H7C0000))
            ListView1.Font = New Font(Me.Font.FontFamily.Name, 10)
        Else
            ListView1.TileSize = New Drawing.Size(220, 220)
            ListView1.View = View.LargeIcon
            ImageList1.ImageSize = New Drawing.Size(180, 180)
            ListView1.Alignment = ListViewAlignment.Left
            SendMessage(ListView1.Handle, LVM_SETICONSPACING, 0, (170 + &HAA0000))
            ListView1.Font = New Font(Me.Font.FontFamily.Name, 14)

        End If

        ListView1.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)

        Dim alstPages As List(Of PageInformation) = Int_GetPageIds(aToolboxHelper, strDocIdentifier)
        Dim i As Integer = 1


        Dim sDebug As String = "MultiDokItem FullRefresh:"

        Dim st_start As New Stopwatch
        st_start.Start()
        ' Each image is stored under the page id and then matched by the Add overload that takes
        ' the same id as the image key.
        For Each aPageInfo As PageInformation In alstPages
            '--- images ...
            Using aBitmap As New Bitmap(256, 256, Imaging.PixelFormat.Format24bppRgb)
                Int_GetPageImage(aToolboxHelper, aPageInfo.strPageIdentifier, "PREVIEW8", aBitmap, BackColor2)
                ImageList1.Images.Add(aPageInfo.strPageIdentifier, aBitmap.Clone)
            End Using

            ListView1.Items.Add(CStr(i), aPageInfo.strPageIdentifier).Tag = aPageInfo
            i += 1
        Next
        st_start.Stop()
        sDebug += st_start.ElapsedMilliseconds() & " ms."
        sDebug += " (pages: " & alstPages.Count & ")"

        ListView1.EndUpdate()
        ListView1.ResumeLayout()
        Me.ResumeLayout()

        ' Used after adding pages, so the last page scrolls into view.
        If bEnsureVisibleLastElement = True And ListView1.Items.Count > 0 Then
            ListView1.EnsureVisible(ListView1.Items.Count - 1)
        End If

        ' An empty document hides the checkbox and narrows its column from 38 to 10.
        If ListView1.Items.Count = 0 Then
            CheckBox1.Visible = False
            TableLayoutPanel1.ColumnStyles(0).Width = 10
        Else
            CheckBox1.Visible = True
            TableLayoutPanel1.ColumnStyles(0).Width = 38
        End If

        Try
            If m_MultiDokType = MultiDokType.Trashbox Then
                Dim strDeletedByUser As String = ""
                Dim strDelLong As String = ""
                Dim strDelReason As String = ""
                ' The deletion time comes back as a string holding a Windows file time (100-ns
                ' units since 1601 UTC) and is converted to local time; any failure, including a
                ' non-numeric string, is swallowed and Label2 stays as it was.
                aToolboxHelper.TrashboxGetDeletionInformation(m_strDocIdentifier, strDeletedByUser, strDelLong, strDelReason)

                If strDelLong.Length > 0 Then
                    Dim strDeletionDate As Date = Date.FromFileTime(strDelLong)
                    Label2.Text = strDeletedByUser & " on " & strDeletionDate.ToString & vbCrLf & strDelReason
                    Label2.Visible = True
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clipboard documents return an empty list, so refreshes leave them without items.
    ''' </summary>
    Private Function Int_GetPageIds(ByRef aToolboxHelper As ToolboxHelper, ByVal strDocIdentifier As String) As List(Of PageInformation)
        Dim lstPages As New List(Of PageInformation)
        Select Case m_MultiDokType
            Case MultiDokType.Archive
                lstPages = aToolboxHelper.GetPageIds_Archive(strDocIdentifier)
            Case MultiDokType.Trashbox
                lstPages = aToolboxHelper.GetPageIds_Trashbox(strDocIdentifier)
            Case MultiDokType.Clipboard

        End Select

        Return lstPages
    End Function
    ''' <summary>
    ''' Re-renders one page preview and replaces the cached image under the same key; RemoveByKey
    ''' does nothing when the key is missing. Invalidate and Refresh force an immediate repaint,
    ''' because a changed image in the list is not otherwise redrawn.
    ''' </summary>
    Public Sub UpdatePageImage(ByVal strPageIdentifier As String, ByRef aToolboxHelper As ToolboxHelper)
        Using aBitmap As New Bitmap(256, 256, Imaging.PixelFormat.Format24bppRgb)
            Int_GetPageImage(aToolboxHelper, strPageIdentifier, "PREVIEW8", aBitmap, BackColor2)
            ImageList1.Images.RemoveByKey(strPageIdentifier)
            ImageList1.Images.Add(strPageIdentifier, aBitmap.Clone)
            ListView1.Invalidate()
            ListView1.Refresh()
        End Using
    End Sub

    ''' <summary>
    ''' The text captured by the single click on the label (Label1_Click) is written back to the
    ''' clipboard before the rename overlay opens; documents without pages cannot be renamed.
    ''' </summary>
    Private Sub Label1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.DoubleClick
        If Not (m_strClipboardContent.Length = 0) Then
            Clipboard.SetText(m_strClipboardContent)
        End If

        If ListView1.Items.Count = 0 Then
            Exit Sub
        End If

        ShowTextbox()
    End Sub

    Private Sub Label1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseClick
        If m_bLockOtherDocumentSelectedEvent Then
            Exit Sub
        End If
        RaiseEvent DocumentSelected(m_strDocIdentifier)
    End Sub

    ''' <summary>
    ''' The lock is held only while the event is raised, so clicks reaching the other handlers at
    ''' the same time do not also raise DocumentSelected.
    ''' </summary>
    Private Sub CheckBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckBox1.MouseClick
        m_bLockOtherDocumentSelectedEvent = True
        RaiseEvent DocumentSelectedViaMouseclick(m_strDocIdentifier, CheckBox1.Checked)
        m_bLockOtherDocumentSelectedEvent = False
    End Sub
    Private Sub Label2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseClick
        If m_bLockOtherDocumentSelectedEvent Then
            Exit Sub
        End If
        RaiseEvent DocumentSelected(m_strDocIdentifier)
    End Sub

    Private Sub Panel1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseClick
        If m_bLockOtherDocumentSelectedEvent Then
            Exit Sub
        End If
        RaiseEvent DocumentSelected(m_strDocIdentifier)
    End Sub

    Private Sub Panel2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseClick
        If m_bLockOtherDocumentSelectedEvent Then
            Exit Sub
        End If
        RaiseEvent DocumentSelected(m_strDocIdentifier)
    End Sub

    Private Sub TableLayoutPanel1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel1.MouseClick
        If m_bLockOtherDocumentSelectedEvent Then
            Exit Sub
        End If
        RaiseEvent DocumentSelected(m_strDocIdentifier)
    End Sub

    ''' <summary>
    ''' Adjusts the context menu before it opens. Example with 3 pages selected: delete pages, copy
    ''' and cut are enabled, while view, split, copy to clipboard and paste are disabled.
    ''' Afterwards, items switched off by the EasyGUI setting are removed, and the menu is cancelled
    ''' when none are left.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

        '--- the context menu is only available for archive items ...
        If m_MultiDokType <> MultiDokType.Archive Then
            e.Cancel = True
            Exit Sub
        End If

        If ListView1.SelectedItems.Count = 0 Then
            DeleteSelectedPagesToolStripMenuItem.Enabled = False
            SplitToolStripMenuItem.Enabled = False
            ViewToolStripMenuItem.Enabled = False
            CtxMenu_CopyPages.Enabled = False
            CtxMenu_CutPages.Enabled = False
            CopyPageToClipboardToolStripMenuItem.Enabled = False
        ElseIf ListView1.SelectedItems.Count = 1 Then
            DeleteSelectedPagesToolStripMenuItem.Enabled = True
            SplitToolStripMenuItem.Enabled = True
            ViewToolStripMenuItem.Enabled = True
            CopyPageToClipboardToolStripMenuItem.Enabled = True
        Else
            DeleteSelectedPagesToolStripMenuItem.Enabled = True
            SplitToolStripMenuItem.Enabled = False
            ViewToolStripMenuItem.Enabled = False
            CopyPageToClipboardToolStripMenuItem.Enabled = False
        End If

        If ListView1.SelectedItems.Count > 0 Then
            CtxMenu_CopyPages.Enabled = True
            CtxMenu_CutPages.Enabled = True
        Else
            CtxMenu_CopyPages.Enabled = False
            CtxMenu_CutPages.Enabled = False
        End If

        ' Paste needs zero or one selected page, matching the positions CtxMenu_PastePages_Click
        ' can send.
        If ListView1.SelectedItems.Count <= 1 Then
            CtxMenu_PastePages.Enabled = True
        Else
            CtxMenu_PastePages.Enabled = False
        End If

        '--- enable/disable "Delete Document" menu item:
        If ListView1.Items.Count > 0 Then
            DeleteDocumentToolstripMenuItem.Enabled = True
        Else
            DeleteDocumentToolstripMenuItem.Enabled = False
        End If

        ' Each item still offered counts 1; an item whose setting is "0" is removed from the strip
        ' and stays gone until m_EasyGUI_ExpertModeChanged rebuilds the menu.
        Dim MenuitemsVisible As Integer = 0
        MenuitemsVisible += SetEasyGuiVisibility(ViewToolStripMenuItem, "contextmenu_page_view")
        MenuitemsVisible += SetEasyGuiVisibility(SplitToolStripMenuItem, "contextmenu_page_split")
        MenuitemsVisible += SetEasyGuiVisibility(DeleteDocumentToolstripMenuItem, "contextmenu_page_deletedocument")

        MenuitemsVisible += SetEasyGuiVisibility(DeleteSelectedPagesToolStripMenuItem, "contextmenu_page_deleteselectedpages")

        MenuitemsVisible += SetEasyGuiVisibility(CtxMenu_CopyPages, "contextmenu_page_copy")
        MenuitemsVisible += SetEasyGuiVisibility(CtxMenu_CutPages, "contextmenu_page_cut")
        MenuitemsVisible += SetEasyGuiVisibility(CtxMenu_PastePages, "contextmenu_page_insert")

        MenuitemsVisible += SetEasyGuiVisibility(CopyPageToClipboardToolStripMenuItem, "contextmenu_page_copytoclipboard")

        MenuitemsVisible += SetEasyGuiVisibility(CtxMenu_RotateLeft, "contextmenu_page_rotateleft")
        MenuitemsVisible += SetEasyGuiVisibility(CtxMenu_RotateRight, "contextmenu_page_rotateright")

        If MenuitemsVisible = 0 Then
            e.Cancel = True
            MsgBox("Kein Kontextmenü verfügbar", MsgBoxStyle.Information, "Hinweis")
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' Returns 0 and removes the item from the menu when the EasyGUI element for the key is "0";
    ''' any other value keeps the item in place and returns 1.
    ''' </summary>
    Private Function SetEasyGuiVisibility(ByRef aToolStripItem As ToolStripMenuItem, ByVal strKey As String) As Integer
        Dim iRetval As Integer = 0
        Select Case m_EasyGUI.GetElement(strKey)
            Case "0"
                If ContextMenuStrip1.Items.Contains(aToolStripItem) Then
                    ContextMenuStrip1.Items.Remove(aToolStripItem)
                End If
            Case Else
                iRetval = 1
        End Select
        Return iRetval
    End Function

    Private Sub ViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewToolStripMenuItem.Click
        If ListView1.SelectedIndices.Count = 1 Then
            RaiseEvent ViewSelectedItem(m_strDocIdentifier, ListView1.SelectedIndices(0))
        End If

    End Sub

    Private Sub SplitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitToolStripMenuItem.Click
        RaiseEvent SplitDocument(m_strDocIdentifier)
    End Sub

    Private Sub MultiDokItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        If m_bLockOtherDocumentSelectedEvent Then
            Exit Sub
        End If
        RaiseEvent DocumentSelected(m_strDocIdentifier)
    End Sub

    Private Sub MultiDokItem_DocumentSelected(ByVal strDocIdentifier As String) Handles Me.DocumentSelected

    End Sub

    Private Sub MultiDokItem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick

    End Sub

    ''' <summary>
    ''' F2 opens and Escape closes the rename overlay, both only when the document has pages. Down
    ''' is passed to the host; Up is not handled at this level.
    ''' </summary>
    Private Sub MultiDokItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then
            If ListView1.Items.Count = 0 Then Exit Sub
            ShowTextbox()
        ElseIf e.KeyCode = Keys.Escape Then
            If ListView1.Items.Count = 0 Then Exit Sub
            HideTextbox()
        ElseIf e.KeyCode = Keys.Down Then
            RaiseEvent ListviewKeyDown(m_strDocIdentifier)
        End If
    End Sub

    Private Sub MultiDokItem_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        If m_bLockOtherDocumentSelectedEvent Then
            Exit Sub
        End If
        RaiseEvent DocumentSelected(m_strDocIdentifier)
    End Sub

    Private Sub MultiDokItem_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        RaiseEvent MouseWheel2(m_strDocIdentifier, e.Delta)
        DirectCast(e, HandledMouseEventArgs).Handled = True
    End Sub

    ''' <summary>
    ''' Enter raises RenameDocument first and then, through HideTextbox, RenameDocumentFinished with
    ''' the same trimmed text. Escape only closes the overlay. Both schedule scanning to be
    ''' re-enabled, and the focus loss that follows schedules it again, so LockScanEvent(True) can
    ''' arrive more than once.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            RaiseEvent RenameDocument(m_strDocIdentifier, TextBox1.Text.Trim)

            HideTextbox()
            e.Handled = True
            ReEnableScanEvent()


        ElseIf e.KeyCode = Keys.Escape Then
            HideTextbox()
            e.Handled = True
            ReEnableScanEvent()
        End If
    End Sub
    ''' <summary>
    ''' The timer is stopped on its first tick, so each timer raises LockScanEvent(True) only once;
    ''' it runs on the UI thread.
    ''' </summary>
    Private Sub Handle_ReenableScanEvent(ByVal sender As Object, ByVal e As EventArgs)
        DirectCast(sender, Timer).Enabled = False
        RaiseEvent LockScanEvent(True)
    End Sub

    Private Sub DeleteSelectedPagesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteSelectedPagesToolStripMenuItem.Click
        RaiseEvent DeleteSelectedPages(m_strDocIdentifier, Label1.Text, GetListOfSelectedPages)
    End Sub

    Public Sub DeleteCurrentlySelectedPages()
        RaiseEvent DeleteSelectedPages(m_strDocIdentifier, Label1.Text, GetListOfSelectedPages)
    End Sub

    ''' <summary>
    ''' Items are returned in the list's selection order and cast from their Tags, which both
    ''' refresh methods always set.
    ''' </summary>
    Public Function GetListOfSelectedPages() As List(Of PageInformation)
        Dim lstSelected As New List(Of PageInformation)
        For i As Integer = 0 To ListView1.SelectedItems.Count - 1
            lstSelected.Add(DirectCast(ListView1.SelectedItems(i).Tag, PageInformation))
        Next
        Return lstSelected

    End Function
    Private Sub CtxMenu_CopyPages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtxMenu_CopyPages.Click
        RaiseEvent CopySelectedPages(GetListOfSelectedPages())
    End Sub

    Private Sub CtxMenu_CutPages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtxMenu_CutPages.Click
        RaiseEvent CutSelectedPages(GetListOfSelectedPages, DocumentIdentifier, DocumentName)
    End Sub

    Private Sub CtxMenu_PastePages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtxMenu_PastePages.Click
        ' With more than one page selected nothing is raised.
        If ListView1.SelectedIndices.Count = 1 Then
            RaiseEvent PastePages(DocumentIdentifier, ListView1.SelectedIndices(0))
        ElseIf ListView1.SelectedIndices.Count = 0 Then
            RaiseEvent PastePages(DocumentIdentifier, -1)
        End If
    End Sub

    ''' <summary>
    ''' Uses the language object passed in rather than the stored one, with built-in English texts
    ''' as fallbacks.
    ''' </summary>
    Public Sub UpdateTranslation(ByRef LngObj As Telratro.ClsLanguage)
        ViewToolStripMenuItem.Text = LngObj.GetText("docs_view_item_view_doc", "View Document")
        SplitToolStripMenuItem.Text = LngObj.GetText("docs_view_item_split", "Split Document")
        DeleteDocumentToolstripMenuItem.Text = LngObj.GetText("docs_view_item_delete_document", "delete document")
        DeleteSelectedPagesToolStripMenuItem.Text = LngObj.GetText("docs_view_item_delete_selected_pages", "delete selected page(s)")
        CtxMenu_CopyPages.Text = LngObj.GetText("docs_view_item_copy_pages", "copy page(s)")
        CtxMenu_CutPages.Text = LngObj.GetText("docs_view_item_cut_pages", "cut page(s)")
        CtxMenu_PastePages.Text = LngObj.GetText("docs_view_item_paste_pages", "past page(s)")
        CopyPageToClipboardToolStripMenuItem.Text = LngObj.GetText("docs_view_item_copy_page_to_clipboard", "copy page to clipboard")
        CtxMenu_RotateLeft.Text = LngObj.GetText("docs_view_item_rotate_left", "rotate left")
        CtxMenu_RotateRight.Text = LngObj.GetText("docs_view_item_rotate_right", "rotate right")
    End Sub

    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        ReEnableScanEvent()
    End Sub

    ''' <summary>
    ''' Each call creates a new 500 ms timer, so scanning is unlocked half a second after the last
    ''' edit ends.
    ''' </summary>
    Private Sub ReEnableScanEvent()
        Dim x As New Timer With {.Interval = 500}
        AddHandler x.Tick, AddressOf Handle_ReenableScanEvent
        x.Enabled = True
    End Sub
    Private Sub CopyPageToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyPageToClipboardToolStripMenuItem.Click
        If ListView1.SelectedItems.Count = 1 Then
            Dim PageInfo As PageInformation = ListView1.SelectedItems(0).Tag
            RaiseEvent CopyPageToClipboard(m_strDocIdentifier, PageInfo.strPageIdentifier)
        End If
    End Sub

    Private Sub DeleteDocumentToolstripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteDocumentToolstripMenuItem.Click
        RaiseEvent DeleteDocument(m_strDocIdentifier)
    End Sub

    ''' <summary>
    ''' A single click captures the clipboard text so that the double click that may follow can put
    ''' it back.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        If Clipboard.ContainsText = True Then
            If Not Clipboard.GetData(DataFormats.Text) Is Nothing Then
                m_strClipboardContent = Clipboard.GetData(DataFormats.Text)
            End If
        End If
    End Sub


    ''' <summary>
    ''' No arguments are passed; the host must work out the selected page itself.
    ''' </summary>
    Private Sub CtxMenu_RotateLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtxMenu_RotateLeft.Click
        If ListView1.SelectedItems.Count = 1 Then
            RaiseEvent EditRotateLeft()
        End If
    End Sub

    Private Sub CtxMenu_RotateRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtxMenu_RotateRight.Click
        If ListView1.SelectedItems.Count = 1 Then
            RaiseEvent EditRotateRight()
        End If
    End Sub

    Private Sub CtxMenu_CutPage_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If ListView1.SelectedItems.Count = 1 Then
            Dim PageInfo As PageInformation = ListView1.SelectedItems(0).Tag
            If Not PageInfo Is Nothing Then
                RaiseEvent EditCut(m_strDocIdentifier, PageInfo.strPageIdentifier)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the menu and adds every item back in a fixed order with new separators, undoing the
    ''' removals made by SetEasyGuiVisibility; the next Opening applies the EasyGUI settings again.
    ''' </summary>
    Private Sub m_EasyGUI_ExpertModeChanged() Handles m_EasyGUI.ExpertModeChanged
        ContextMenuStrip1.Items.Clear()
        ContextMenuStrip1.Items.Add(Me.ViewToolStripMenuItem)
        ContextMenuStrip1.Items.Add(Me.SplitToolStripMenuItem)
        ContextMenuStrip1.Items.Add(Me.DeleteDocumentToolstripMenuItem)
        ContextMenuStrip1.Items.Add(New ToolStripSeparator)
        ContextMenuStrip1.Items.Add(Me.DeleteSelectedPagesToolStripMenuItem)
        ContextMenuStrip1.Items.Add(Me.CtxMenu_CopyPages)
        ContextMenuStrip1.Items.Add(Me.CtxMenu_CutPages)
        ContextMenuStrip1.Items.Add(Me.CtxMenu_PastePages)
        ContextMenuStrip1.Items.Add(New ToolStripSeparator)
        ContextMenuStrip1.Items.Add(Me.CopyPageToClipboardToolStripMenuItem)
        ContextMenuStrip1.Items.Add(New ToolStripSeparator)
        ContextMenuStrip1.Items.Add(Me.CtxMenu_RotateLeft)
        ContextMenuStrip1.Items.Add(Me.CtxMenu_RotateRight)

    End Sub
End Class
