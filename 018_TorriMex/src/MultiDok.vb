' Manages a scrolling list of document tiles (MultiDokItem) for the store chosen by MultiDokType
' and routes document and page operations, such as select, rename, split, merge, delete,
' drag-and-drop, clipboard, export, print and scan append, to ToolboxHelper before refreshing the
' affected tiles. Tiles sit in a one-column TableLayoutPanel with two rows per document: a spacer
' row, normally zero high, that EnableViewerMode enlarges to host clsSceyeDocViewer, then the tile
' row. Each tile's IsFocussed and CheckboxChecked flags are the shared state most methods read to
' pick their targets, and CreateOrHighlightEmptyDocument keeps one empty document at the end of
' the list.
Imports System.IO
Imports System.Threading
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Text

Public Class MultiDok
    ''' <summary>
    ''' Brackets FillView, RebuildDocumentList and tile construction with start and end entries;
    ''' each id returned by CreateStartEntry must be handed to the matching CreateEndEntry.
    ''' </summary>
    Private m_TimingManager As clsTimingRegistryManager
    ''' <summary>
    ''' When true and m_Twain_MultiDocumentTransfer is 0, the list runs in single-selection mode:
    ''' selecting one document clears page selections, focus and checks on all others, and
    ''' SelectAllDocuments does nothing. The value is also copied into each tile when its events are
    ''' connected.
    ''' </summary>
    Private m_bAutoFeedGUI As Boolean
    Private m_frmParent As Form1
    Private m_Panel As Panel
    Private m_toolboxHelper As ToolboxHelper
    ''' <summary>
    ''' Chooses which ToolboxHelper store, archive or trashbox, counts and names are read from;
    ''' Clipboard yields no documents because Int_GetDocCount returns -1 for it.
    ''' </summary>
    Private m_MultiDokType As MultiDokType
    ''' <summary>
    ''' Single-column layout with two rows per document, row 2*i for a spacer panel and row 2*i+1
    ''' for the tile. FillView, EnableViewerMode, ViewSelectedDocument and Fade all index rows with
    ''' this pattern, so the layout and those indexes must change together.
    ''' </summary>
    Private m_tlp As TableLayoutPanel
    ''' <summary>
    ''' Display order of the tiles; index i here matches rows 2*i and 2*i+1 in m_tlp after FillView.
    ''' Methods that remove tiles walk it backwards so removals inside the loop don't skip entries.
    ''' </summary>
    Private m_lstDocuments As List(Of MultiDokItem)
    ''' <summary>
    ''' In-memory $(counter) values per favourite InternalIdentifier, starting at 1 and guarded by
    ''' m_lckFavouriteCounter; they start over whenever a new MultiDok is created.
    ''' </summary>
    Private m_dictFavouriteCounter As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Documents whose export progress GetExportProgress must not report. Every export path removes
    ''' its document from here before calling ExportDocument; otherwise IsExportFinished would never
    ''' see that document finish.
    ''' </summary>
    Private m_lstIgnoreExportProgress As List(Of String)
    ''' <summary>
    ''' Height in pixels of one tile row, 180 by default; used for row heights, tile construction
    ''' and the viewer layout, and changed through ChangeDocListSize.
    ''' </summary>
    Private m_iDocumentListHeight As Integer
    ''' <summary>
    ''' Identifiers already handled by RemoveExportedDocument; entries are only added, so a second
    ''' call for the same document returns -1 at once.
    ''' </summary>
    Private m_lstAlreadyExportedDocuments As List(Of String)
    ''' <summary>
    ''' Guards m_lstIgnoreExportProgress together with the ToolboxHelper progress list while they
    ''' are read or changed.
    ''' </summary>
    Private m_objExportProgressLock As Object
    ''' <summary>
    ''' Source document of a page drag, stored by the starting tile through
    ''' SetDragDropSourceDocument and reset to an empty string when HandleMultiDokItem_DragDropPages
    ''' finishes.
    ''' </summary>
    Private m_strDragDropSourceDocument As String
    ''' <summary>
    ''' Pages of the drag in progress, copied in by HandleMultiDokItem_SetDragDropSourceDocument,
    ''' copied out on request by HandleMultiDokItem_GetDragDropSourceDocument, and cleared after the
    ''' drop.
    ''' </summary>
    Private m_lstDragDropSelectedPages As List(Of PageInformation)
    ''' <summary>
    ''' Label fonts for the tiles: UpdateDocFocus gives the focused document the bold one and all
    ''' others the normal one.
    ''' </summary>
    Private m_ItemFont_normal As Font
    Private m_ItemFont_bold As Font
    ''' <summary>
    ''' Toggle for Fade: true after the focused row has been grown and the others shrunk; the next
    ''' call restores the list through FullRefresh.
    ''' </summary>
    Private m_bFadedState As Boolean
    ''' <summary>
    ''' True while m_clsSceyeDocViewer is shown in a spacer row. FillView resets it to False because
    ''' rebuilding the rows collapses the viewer layout, so callers that need the earlier value read
    ''' it before calling FillView.
    ''' </summary>
    Private m_bViewerActive As Boolean
    ''' <summary>
    ''' Viewer for the focused document; created by ViewSelectedDocument and cleared and released by
    ''' CloseDocViewer. Several handlers check it for Nothing before use.
    ''' </summary>
    Private m_clsSceyeDocViewer As clsSceyeDocViewer
    ''' <summary>
    ''' Time of the last DocumentSelected event per document identifier, used to drop a repeat event
    ''' that arrives within 200 ms.
    ''' </summary>
    Private m_dicBlockDoubleEvents As Dictionary(Of String, DateTime)
    Private m_clsLang As Telratro.ClsLanguage = Nothing
    Private m_EasyGUI As clsEasyGUI = Nothing
    ''' <summary>
    ''' Zero together with m_bAutoFeedGUI enables the single-selection mode described on
    ''' m_bAutoFeedGUI.
    ''' </summary>
    Public m_Twain_MultiDocumentTransfer As Integer
    ''' <summary>
    ''' Tile that IncrementScanProgress draws its progress bars on; set by ShowProgressInformation
    ''' or AddPrescanImageToCurrentDocument and cleared when a negative progress value ends the scan
    ''' display.
    ''' </summary>
    Private m_LastSelectedItem As MultiDokItem = Nothing
    ''' <summary>
    ''' Lock for m_dictFavouriteCounter; the read and the increment of a counter happen under it, so
    ''' two file name builds cannot get the same $(counter) value.
    ''' </summary>
    Private m_lckFavouriteCounter As Object = New Object

    Private Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Const LVM_FIRST As Integer = &H1000
    Private Const LVM_SETICONSPACING As Integer = LVM_FIRST + 53

    <DllImport("kernel32.dll")>
    Public Shared Sub OutputDebugString(ByVal lpOutputString As String)
    End Sub

    Public Delegate Sub Button_A_ClickedEventHandler(ByVal strDocIdentifier As String)
    Public Delegate Sub Button_B_ClickedEventHandler(ByVal strDocIdentifier As String)
    ''' <summary>
    ''' Handlers write the new name into strDocumentName through ByRef; strBarcodeInfo carries a
    ''' barcode result for the placed pages or an empty string. Without a handler the name stays
    ''' empty and that empty name is still passed to RenameDocument.
    ''' </summary>
    Public Delegate Sub QueryNewDocumentNameEventHandler(ByRef strDocumentName As String, ByVal strBarcodeInfo As String)
    Public Delegate Sub GetTranslationEventHandler(ByVal strKey As String, ByRef strTranslation As String, ByVal strDefaultText As String)
    Public Delegate Sub LockScanEventEventHandler(ByVal bEnabled As Boolean)
    ''' <summary>
    ''' bEnabled reports whether the viewer is now open; the second argument is passed through
    ''' unchanged from the caller's tab notification flag.
    ''' </summary>
    Public Delegate Sub DocViewerStateChangedEventHandler(ByVal bEnabled As Boolean, ByVal bWithChangeTabNotificationEvent As Boolean)
    Public Delegate Sub DocumentSelectionChangedEventHandler(ByVal lstSelectedDocuments As List(Of String))
    ''' <summary>
    ''' Carries the stored gamma, saturation and border removal values of the newly selected page,
    ''' or zeros when its page identifier is empty.
    ''' </summary>
    Public Delegate Sub PageSelectionChangedEventHandler(ByVal iCurrentGammaCorrection As Integer, ByVal iCurrentSaturation As Integer, ByVal iCurrentBorderRemoval As Integer)
    ''' <summary>
    ''' iProgressValue is a percentage; each place in this class that ends a progress phase raises
    ''' an empty message with -1.
    ''' </summary>
    Public Delegate Sub ProgressEventHandler(ByVal strProgressMessage As String, ByVal iProgressValue As Integer)
    ''' <summary>
    ''' Asks the host to remove a folder at program exit; Print raises it for its temporary output
    ''' folder and for the print job folder.
    ''' </summary>
    Public Delegate Sub AddFolderToDeleteListOnExitEventHandler(ByVal strTempFolder As String)
    Public Delegate Sub ShowWaitCursorEventHandler(ByVal bEnabled As Boolean)
    Public Delegate Sub SaveFavChangeEventHandler()
    Public Delegate Sub RenameFinishedEventHandler()
    ''' <summary>
    ''' While the viewer is active, and when it opens, this is raised with empty identifiers instead
    ''' of the hovered page.
    ''' </summary>
    Public Delegate Sub ListViewItemMouseHoverEventHandler(ByVal strDocIdentifier As String, ByVal strPageIdentifier As String)
    Public Delegate Sub ResetBorderRemovalAndDisableEventHandler()
    ''' <summary>
    ''' The handler writes the counter value for strIdentifier into iCounter through ByRef; with no
    ''' handler the value stays 0.
    ''' </summary>
    Public Delegate Sub QueryPersistentCounterAndIncrementEventHandler(ByVal strIdentifier As String, ByRef iCounter As Integer)
    Public Delegate Sub ScanProgressEventHandler()

    Public Event ScanProgress As ScanProgressEventHandler
    Public Event DocumentSelectionChanged As DocumentSelectionChangedEventHandler
    Public Event Progress As ProgressEventHandler
    Public Event Button_A_Clicked As Button_A_ClickedEventHandler
    Public Event Button_B_Clicked As Button_B_ClickedEventHandler
    Public Event GetTranslation As GetTranslationEventHandler
    Public Event LockScanEvent As LockScanEventEventHandler
    Public Event QueryNewDocumentName As QueryNewDocumentNameEventHandler
    Public Event DocViewerStateChanged As DocViewerStateChangedEventHandler
    Public Event PageSelectionChanged As PageSelectionChangedEventHandler
    Public Event AddFolderToDeleteListOnExit As AddFolderToDeleteListOnExitEventHandler
    Public Event ShowWaitCursor As ShowWaitCursorEventHandler
    Public Event SaveFavChange As SaveFavChangeEventHandler
    Public Event RenameFinished As RenameFinishedEventHandler
    Public Event ListViewItemMouseHover As ListViewItemMouseHoverEventHandler
    Public Event ResetBorderRemovalAndDisable As ResetBorderRemovalAndDisableEventHandler
    Public Event QueryPersistentCounterAndIncrement As QueryPersistentCounterAndIncrementEventHandler

    ''' <summary>
    ''' Imports one file into the store through AddPageSync and rebuilds all tiles so the new
    ''' document appears. Returns -1 when the file does not exist, otherwise the AddPageSync result,
    ''' where 0 means success. strDocIdentifier is passed on to AddPageSync and then used to scroll
    ''' to and tag the document.
    ''' </summary>
    Public Function AddFileSync(ByVal strFilename As String, ByRef strDocIdentifier As String, Optional ByVal strDocumentName As String = "") As Integer
        Dim iResult As Integer = -1
        If File.Exists(strFilename) = True Then
            iResult = m_toolboxHelper.AddPageSync(strFilename, strDocIdentifier, strDocumentName)
        End If
        ' Tiles are rebuilt only on success; FullRefresh recreates every MultiDokItem from the
        ' store and disposes the old ones, so references to earlier tiles are invalid afterwards.
        If iResult = 0 Then
            FullRefresh()
        End If
        ' Runs even after a failed import; with an identifier no tile has, ScrollToItem finds
        ' nothing and changes nothing.
        ScrollToItem(strDocIdentifier)
        If iResult = 0 Then
            If strFilename.Length > 0 Then
                ' The source folder is stored with the document; ExportDocumentsAsync reads it
                ' back through LoadImportPathFromDocumentDetails and uses it as target folder
                ' unless bUseFavDataPathInsteadOfStoredPath is set.
                m_toolboxHelper.StoreImportPathInDocumentDetails(strDocIdentifier, IO.Path.GetDirectoryName(strFilename))
            End If
        End If
        Return iResult
    End Function

    ''' <summary>
    ''' Checks the matching tile and unchecks every other one; with no match all tiles end up
    ''' unchecked.
    ''' </summary>
    Public Sub CheckSingleDocument(ByVal strDocIdentifier As String)
        For i As Integer = 0 To m_lstDocuments.Count - 1
            If m_lstDocuments(i).DocumentIdentifier = strDocIdentifier Then
                m_lstDocuments(i).CheckboxChecked = True
            Else
                m_lstDocuments(i).CheckboxChecked = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears only the IsFocussed flags; colours and fonts stay as they are until UpdateDocFocus
    ''' runs again.
    ''' </summary>
    Public Sub ResetAllHighlight()
        For Each oItem As MultiDokItem In m_lstDocuments
            oItem.IsFocussed = False
        Next
    End Sub

    ''' <summary>
    ''' Unchecks every tile without touching page selection, focus or colours, and raises no
    ''' DocumentSelectionChanged.
    ''' </summary>
    Public Sub ResetAllCheckboxes()
        For Each oItem As MultiDokItem In m_lstDocuments
            oItem.CheckboxChecked = False
        Next
    End Sub

    ''' <summary>
    ''' Scrolls the outer panel so the tile sits about mid-height and, by default, focuses it.
    ''' Example: a tile at Y = 900 in a 400-pixel panel gives a scroll position of 900 - 200 = 700.
    ''' </summary>
    Public Sub ScrollToItem(ByVal strDocIdentifier As String, Optional ByVal bUpdateDocFocus As Boolean = True)
        ' Layout is suspended across the loop so the scroll change and the focus update do not
        ' each trigger a relayout.
        m_Panel.SuspendLayout()
        m_tlp.SuspendLayout()
        For Each oItem As MultiDokItem In m_lstDocuments
            If oItem.DocumentIdentifier = strDocIdentifier Then
                m_Panel.AutoScrollPosition = New Point(0, oItem.Location.Y - (m_Panel.Height / 2))
                If bUpdateDocFocus = True Then
                    UpdateDocFocus(strDocIdentifier)
                End If

            End If
        Next
        m_tlp.ResumeLayout()
        m_Panel.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Adds each identifier at most once; an entry stays until an export of that document or
    ''' ClearExportProgressList removes it.
    ''' </summary>
    Public Sub AddToIgnoreList(ByVal aListOfDocumentIdentifiers As List(Of String))
        For Each strDocIdentifier As String In aListOfDocumentIdentifiers
            If m_lstIgnoreExportProgress.Contains(strDocIdentifier) = False Then
                m_lstIgnoreExportProgress.Add(strDocIdentifier)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores the collaborators, creates the layout panel inside aPanel and builds the tiles. Order
    ''' matters: m_tlp must exist before FillView, and RebuildDocumentList must run first because
    ''' FillView only places tiles already in m_lstDocuments.
    ''' </summary>
    Public Sub New(ByRef aParent As Windows.Forms.Form, ByRef aPanel As Windows.Forms.Panel, ByRef aToolboxHelper As ToolboxHelper, ByRef LngObj As Telratro.clsLanguage, ByVal aMultiDokType As MultiDokType, ByVal bAutoFeedGUI As Boolean, iTwainMultiDocumentTransfer As Integer, ByRef aEasyGUI As clsEasyGUI)
        m_Twain_MultiDocumentTransfer = iTwainMultiDocumentTransfer
        m_dictFavouriteCounter = New Dictionary(Of String, Integer)
        m_EasyGUI = aEasyGUI
        m_TimingManager = New clsTimingRegistryManager()
        m_bAutoFeedGUI = bAutoFeedGUI
        m_clsLang = LngObj
        m_bViewerActive = False
        m_bFadedState = False
        m_frmParent = aParent
        m_dicBlockDoubleEvents = New Dictionary(Of String, DateTime)
        m_Panel = aPanel
        m_MultiDokType = aMultiDokType
        m_LastSelectedItem = Nothing
        m_ItemFont_normal = New Font("Segoe UI", 10, FontStyle.Regular)
        m_ItemFont_bold = New Font("Segoe UI", 10, FontStyle.Bold)
        m_strDragDropSourceDocument = ""
        m_lstDragDropSelectedPages = New List(Of PageInformation)
        m_toolboxHelper = aToolboxHelper
        m_lstAlreadyExportedDocuments = New List(Of String)
        m_lstIgnoreExportProgress = New List(Of String)
        m_objExportProgressLock = New Object()
        m_tlp = New TableLayoutPanel()
        m_tlp.Parent = aPanel
        m_tlp.BackColor = Color.White
        m_tlp.Dock = DockStyle.Top
        m_iDocumentListHeight = 180
        RaiseEvent Progress("Loading documents", 50)
        ' For the archive, documents without pages are deleted from the store before any tile is
        ' built, so the list starts without leftover empty documents.
        If aMultiDokType = MultiDokType.Archive Then
            RemoveAllEmptyDocuments()
        End If

        RebuildDocumentList()
        RaiseEvent Progress("Fill view", 80)
        FillView()
        RaiseEvent Progress("", -1)
    End Sub

    ''' <summary>
    ''' Rebuilds the table rows and re-adds the existing tiles, each below a fresh spacer panel.
    ''' Example: three documents at height 180 give six rows of heights 0, 180, 0, 180, 0, 180 and a
    ''' table 540 pixels high. It also marks the viewer inactive, since the viewer's enlarged spacer
    ''' row is replaced.
    ''' </summary>
    Public Sub FillView()
        ' The id returned here is handed to the matching CreateEndEntry at the end of the method.
        Dim strIdentifierID As String = m_TimingManager.CreateStartEntry(111)
        m_bViewerActive = False
        m_Panel.SuspendLayout()
        m_tlp.SuspendLayout()
        m_tlp.RowStyles.Clear()
        ' Clearing the controls does not dispose them: the MultiDokItem controls are added again
        ' below from m_lstDocuments, and the old empty spacers are disposed after the Clear.
        ' Spacers that host other controls, such as the viewer, are left to their owner.
        Dim lstOldSpacers As List(Of Control) = New List(Of Control)
        For Each oCtrl As Control In m_tlp.Controls
            If Not TypeOf oCtrl Is MultiDokItem AndAlso oCtrl.Controls.Count = 0 Then
                lstOldSpacers.Add(oCtrl)
            End If
        Next
        m_tlp.Controls.Clear()
        For Each oCtrl As Control In lstOldSpacers
            oCtrl.Dispose()
        Next
        ' Rows are sized from the store's document count, while the controls placed below are
        ' taken from m_lstDocuments.
        Dim iDocCount As Integer = Int_GetDocCount()
        For i As Integer = 0 To iDocCount - 1
            m_tlp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 0))
            m_tlp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, m_iDocumentListHeight))
        Next
        For i As Integer = 0 To m_lstDocuments.Count - 1
            m_tlp.Controls.Add(m_lstDocuments(i))
            Dim aEmptyPanel As Panel = New Panel()
            aEmptyPanel.BackColor = Color.FromArgb(230, 230, 230)
            aEmptyPanel.Dock = DockStyle.Fill
            aEmptyPanel.BorderStyle = BorderStyle.None
            aEmptyPanel.Margin = New Padding(0)
            m_tlp.Controls.Add(aEmptyPanel)
            ' Spacer in the even row, tile in the odd row below it; ViewSelectedDocument finds the
            ' viewer host through GetControlFromPosition(0, index * 2), so this placement and that
            ' lookup must change together.
            m_tlp.SetCellPosition(aEmptyPanel, New TableLayoutPanelCellPosition(0, i * 2))
            m_tlp.SetCellPosition(m_lstDocuments(i), New TableLayoutPanelCellPosition(0, i * 2 + 1))
        Next
        ' Spacer rows are 0 high here, so only tile rows count: document count times row height.
        m_tlp.Height = m_iDocumentListHeight * iDocCount
        m_tlp.ResumeLayout()
        m_Panel.ResumeLayout()
        m_TimingManager.CreateEndEntry(111, strIdentifierID)
    End Sub

    ''' <summary>
    ''' Returns the store's document count for the current type, or -1 for Clipboard; callers loop
    ''' from 0 to count - 1, so -1 yields no documents.
    ''' </summary>
    Private Function Int_GetDocCount() As Integer
        Dim iDocCount As Integer = -1
        Select Case m_MultiDokType
            Case MultiDokType.Archive
                iDocCount = m_toolboxHelper.GetDocCount_Archive()
            Case MultiDokType.Trashbox
                iDocCount = m_toolboxHelper.GetDocCount_Trashbox()
            Case MultiDokType.Clipboard
                'not yet implemented
        End Select
        Return iDocCount
    End Function

    ''' <summary>
    ''' Returns the name of the document at iDocIndex and writes its identifier into
    ''' strDocIdentifier; for Clipboard both stay empty.
    ''' </summary>
    Private Function Int_GetDocumentName(ByVal iDocIndex As Integer, ByRef strDocIdentifier As String) As String
        Dim strDocumentName As String = ""
        Select Case m_MultiDokType
            Case MultiDokType.Archive
                strDocumentName = m_toolboxHelper.GetDocumentName_Archive(iDocIndex, strDocIdentifier)
            Case MultiDokType.Trashbox
                strDocumentName = m_toolboxHelper.GetDocumentName_Trashbox(iDocIndex, strDocIdentifier)
            Case MultiDokType.Clipboard
                'not yet implemented
        End Select
        Return strDocumentName
    End Function

    ''' <summary>
    ''' Disposes the current tiles and creates one MultiDokItem per stored document, in store order,
    ''' with all event handlers attached. It does not place them on screen; FillView must follow, as
    ''' FullRefresh does.
    ''' </summary>
    Private Sub RebuildDocumentList()
        Dim strIdentifierID As String = m_TimingManager.CreateStartEntry(110)
        If m_lstDocuments Is Nothing = False Then
            For Each oOldItem As MultiDokItem In m_lstDocuments
                oOldItem.Dispose()
            Next
            m_lstDocuments.Clear()
            m_lstDocuments = Nothing
        End If
        m_lstDocuments = New List(Of MultiDokItem)()
        Dim iDocCount As Integer = Int_GetDocCount()
        For i As Integer = 0 To iDocCount - 1
            ' The percentage is rounded to an integer and capped at 100. Example: document 1 of 3
            ' gives 100 / 3 = 33.3, shown as 33.
            RaiseEvent Progress("loading document " & i + 1, Math.Min(100, CInt((CDbl((i + 1) * 100) / CDbl(iDocCount)))))
            Dim strDocIdentifier As String = ""
            Dim strDocumentName As String = Int_GetDocumentName(i, strDocIdentifier)
            Dim strIdentifierID2 As String = m_TimingManager.CreateStartEntry(112)
            Dim oItem As MultiDokItem = New MultiDokItem(m_MultiDokType, strDocIdentifier, strDocumentName, m_toolboxHelper, m_iDocumentListHeight, m_clsLang, m_EasyGUI)
            m_TimingManager.CreateEndEntry(112, strIdentifierID2)
            oItem.BorderStyle = BorderStyle.None
            ' A tile reports user actions to this class only after this call, so every tile
            ' created here must pass through it.
            ConnectMultiDokItemEventsAndRefreshTranslation(oItem)
            oItem.UpdateInfoLabel("")
            m_lstDocuments.Add(oItem)
        Next
        RaiseEvent Progress("", -1)
        m_TimingManager.CreateEndEntry(110, strIdentifierID)
    End Sub

    ''' <summary>
    ''' Passes the tile's request on to the host unchanged.
    ''' </summary>
    Private Sub HandleMultiDokItem_LockScanEvent(ByVal bEnabled As Boolean)
        RaiseEvent LockScanEvent(bEnabled)
    End Sub

    ''' <summary>
    ''' Deletes pages in the store and rebuilds the document's tile. Outside a drag-and-drop move,
    ''' removing every page of a document is refused with a message; the drag-and-drop path may
    ''' empty the source, which its caller then deletes as a whole.
    ''' </summary>
    Private Sub DeletePages(ByVal strDocIdentifier As String, ByVal strDocName As String, ByVal lstPagesToDelete As List(Of PageInformation), Optional ByVal bForceDeleteOnDragAndDropOperation As Boolean = False)
        If bForceDeleteOnDragAndDropOperation = False Then
            For i As Integer = 0 To m_lstDocuments.Count - 1
                If m_lstDocuments(i).DocumentIdentifier = strDocIdentifier Then
                    ' Compared with the tile's item count. Example: 4 pages listed and 4 pages
                    ' requested shows the message and returns without deleting.
                    If lstPagesToDelete.Count = m_lstDocuments(i).ListView1.Items.Count Then
                        Dim strText As String = m_clsLang.GetText("viewer_pages_delete_error_text", "Can't delete all pages of a document")
                        Dim strTitle As String = m_clsLang.GetText("viewer_pages_delete_error_title", "Attention")
                        MsgBox(strText, MsgBoxStyle.Exclamation, strTitle)
                        Return
                    End If
                    Exit For
                End If
            Next
        End If

        Dim iResult As Integer = m_toolboxHelper.DeletePages(strDocIdentifier, strDocName, lstPagesToDelete)
        ' A negative store result leaves the tile and viewer unchanged.
        If iResult < 0 Then Exit Sub
        For Each oItem In m_lstDocuments
            If oItem.DocumentIdentifier = strDocIdentifier Then
                oItem.FullRefresh(oItem.DocumentIdentifier, oItem.DocumentName, m_toolboxHelper, m_iDocumentListHeight, False)
                oItem.UpdateInfoLabel("")
                If m_clsSceyeDocViewer Is Nothing = False Then
                    ' The viewer's content is cleared because the pages it showed may no longer
                    ' exist.
                    m_clsSceyeDocViewer.Clear()
                End If
                Exit For
            End If
        Next
    End Sub

    Private Sub HandleMultiDokItem_DeletePages(strDocIdentifier As String, ByVal strDocName As String, lstPagesToDelete As List(Of PageInformation))
        DeletePages(strDocIdentifier, strDocName, lstPagesToDelete)
    End Sub

    ''' <summary>
    ''' Opens the viewer at a tile's request; ignored while a viewer is already active, so only one
    ''' is open at a time.
    ''' </summary>
    Private Sub HandleMultiDokItem_ViewSelectedItem(strDocIdentifier As String, iSelectedPageIndex As Integer)
        If m_bViewerActive = True Then
            Return
        End If

        ViewSelectedDocument(True)

        RaiseEvent DocViewerStateChanged(True, True)
        ' Refocus restores page focus 150 ms later, after the current event has been handled.
        Refocus()
    End Sub

    ''' <summary>
    ''' Stores the rectangle drawn in the viewer as the page's cut region and redraws. Float
    ''' coordinates go through CInt, which rounds halves to even: 10.5 becomes 10 and 11.5 becomes
    ''' 12.
    ''' </summary>
    Private Sub Handler_Viewer_PageEdit_Cut_Rectangle(ByVal strDocIdentifier As String, ByVal strPageIdentifier As String, ByVal iImageWidth As Integer, ByVal iImageHeight As Integer, ByVal aRectangle As System.Drawing.RectangleF)
        Dim aRect As System.Drawing.Rectangle = New System.Drawing.Rectangle(CInt(aRectangle.X), CInt(aRectangle.Y), CInt(aRectangle.Width), CInt(aRectangle.Height))
        m_toolboxHelper.SetCutRegion(strPageIdentifier, iImageWidth, iImageHeight, aRect)
        ' Border removal is reset and the host told to reset and disable its control; a page with
        ' a cut region refuses BorderRemovalSet in Handler_Viewer_PageCommand.
        m_toolboxHelper.BorderRemovalReset(strPageIdentifier)
        RaiseEvent ResetBorderRemovalAndDisable()
        ' Dropping the cached image makes the following UpdateViewer load the page with the new
        ' cut.
        m_toolboxHelper.RemoveItemFromImageCache(strPageIdentifier)
        UpdateViewer(strDocIdentifier, strPageIdentifier)
    End Sub


    ''' <summary>
    ''' Executes a viewer command string for its current page and then always redraws that page's
    ''' thumbnail. Rotation deltas are positive for left and negative for right: RotateLeft90 passes
    ''' 90, RotateRight1 passes -1.
    ''' </summary>
    Private Sub Handler_Viewer_PageCommand(strPageCommand As String, strDocIdentifier As String, strCurrentPageIdentifier As String, iCurrentPageIndex As Integer, iEditValue As Integer)
        Select Case strPageCommand
            Case "RotateLeft1"
                RotatePage(strDocIdentifier, iCurrentPageIndex, strCurrentPageIdentifier, 1)
            Case "RotateRight1"
                RotatePage(strDocIdentifier, iCurrentPageIndex, strCurrentPageIdentifier, -1)
            Case "RotateLeft90"
                RotatePage(strDocIdentifier, iCurrentPageIndex, strCurrentPageIdentifier, 90)
            Case "RotateRight90"
                RotatePage(strDocIdentifier, iCurrentPageIndex, strCurrentPageIdentifier, -90)
            Case "BorderRemovalDecrement"
                BorderRemovalDec(strCurrentPageIdentifier)
            Case "BorderRemovalIncrement"
                BorderRemovalInc(strCurrentPageIdentifier)
            Case "BorderRemovalReset"
                BorderRemovalReset(strCurrentPageIdentifier)
            Case "BorderRemovalSet"
                ' A page with a cut region keeps its border removal value; the set request is
                ' skipped.
                If IsCutRegionSet(strCurrentPageIdentifier) = True Then
                    Exit Select
                End If

                m_toolboxHelper.BorderRemovalSet(strCurrentPageIdentifier, iEditValue)
            Case "GammaIncrement"
                GammaCorrectionInc(strCurrentPageIdentifier)
            Case "GammaDecrement"
                GammaCorrectionDec(strCurrentPageIdentifier)
            Case "SaturationIncrement"
                SaturationInc(strCurrentPageIdentifier)
            Case "SaturationDecrement"
                SaturationDec(strCurrentPageIdentifier)
            Case "SaturationSet"
                m_toolboxHelper.SaturationSet(strCurrentPageIdentifier, iEditValue)
            Case "GammaCorrectionSet"
                m_toolboxHelper.GammaCorrectionSet(strCurrentPageIdentifier, iEditValue)
            Case "CloseViewer"
                ' Restores the normal list first, then tells the host with the tab notification
                ' flag set.
                CloseDocViewer(strDocIdentifier, strCurrentPageIdentifier, iCurrentPageIndex)
                RaiseEvent DocViewerStateChanged(False, True)
            Case "Cut"
                ' iEditValue 1 enters cut region selection mode; any other value leaves selection
                ' mode. Both need a viewer.
                If iEditValue = 1 Then
                    If m_clsSceyeDocViewer Is Nothing = False Then
                        SwitchToCutRegionMode(strCurrentPageIdentifier)
                    End If
                Else
                    If m_clsSceyeDocViewer Is Nothing = False Then
                        m_clsSceyeDocViewer.ToggleSelectionMode(False)
                    End If
                End If
        End Select
        ' Runs for every command, CloseViewer included, so the tile's thumbnail reflects the new
        ' page settings.
        UpdateViewer(strDocIdentifier, strCurrentPageIdentifier)
    End Sub

    ''' <summary>
    ''' Acts on the first tile in list order that has any selected pages; the tile carries out the
    ''' delete itself.
    ''' </summary>
    Public Sub DeleteCurrentlySelectedPages()
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.ListView1 Is Nothing = False AndAlso oItem.ListView1.Items.Count > 0 AndAlso oItem.ListView1.SelectedItems.Count > 0 Then
                oItem.DeleteCurrentlySelectedPages()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reloads one page image in the document's tile; an empty page identifier skips the reload,
    ''' but focus is still restored.
    ''' </summary>
    Private Sub UpdateViewer(ByVal strDocIdentifier As String, ByVal strCurrentPageIdentifier As String)
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.DocumentIdentifier = strDocIdentifier Then
                If strCurrentPageIdentifier.Length > 0 Then
                    oItem.UpdatePageImage(strCurrentPageIdentifier, m_toolboxHelper)
                    oItem.Invalidate()
                    oItem.Refresh()
                End If
                Exit For
            End If
        Next
        Refocus()
    End Sub

    ''' <summary>
    ''' Restores page focus 150 ms later with a WinForms timer, so the call returns at once and the
    ''' focus change runs on the UI thread after the current message.
    ''' </summary>
    Private Sub Refocus()
        Dim oTimer As Windows.Forms.Timer = New Windows.Forms.Timer()
        oTimer.Interval = 150
        AddHandler oTimer.Tick, AddressOf RefocusMultidocItemPage
        oTimer.Enabled = True
    End Sub

    Private Sub RefocusMultidocItemPage(sender As Object, e As EventArgs)
        ' The timer stops itself on the first tick, which makes it one-shot.
        CType(sender, Windows.Forms.Timer).Enabled = False
        ' Only the first focused tile is handled; with no page selected its first page is selected
        ' so keyboard focus lands on a page.
        For i As Integer = 0 To m_lstDocuments.Count - 1
            If m_lstDocuments(i).IsFocussed = True Then
                m_lstDocuments(i).Focus()
                m_lstDocuments(i).ListView1.Focus()
                If m_lstDocuments(i).ListView1.Items.Count > 0 Then
                    If m_lstDocuments(i).ListView1.SelectedItems.Count = 1 Then
                        m_lstDocuments(i).ListView1.SelectedItems(0).Focused = True
                    ElseIf m_lstDocuments(i).ListView1.SelectedItems.Count = 0 Then
                        m_lstDocuments(i).ListView1.Items(0).Selected = True
                        m_lstDocuments(i).ListView1.SelectedItems(0).Focused = True
                    End If
                End If
                ' Lets the focus and selection changes be processed before the handler returns.
                Application.DoEvents()
                Exit For
            End If
        Next
    End Sub

    Private Sub HandlerMultiDokItem_Split(ByVal strDocIdentifier As String)
        ' SplitDocument prefers checked documents; this identifier is used only when none is
        ' checked.
        SplitDocument(strDocIdentifier)
    End Sub

    ''' <summary>
    ''' Handles a tile's selection request. Single-selection mode first clears the other tiles. A
    ''' repeat event for the same document within 200 ms is dropped; otherwise Ctrl toggles the
    ''' document's check, and without Ctrl it becomes the only checked document. Focus moves and
    ''' DocumentSelectionChanged is raised afterwards.
    ''' </summary>
    Private Sub HandleMultiDokItem_DocumentSelected(ByVal strDocIdentifier As String)
        If m_bAutoFeedGUI = True And m_Twain_MultiDocumentTransfer = 0 Then
            For i As Integer = 0 To m_lstDocuments.Count - 1
                Dim oDocItem As MultiDokItem = m_lstDocuments(i)
                If oDocItem.DocumentIdentifier <> strDocIdentifier Then
                    If oDocItem.ListView1.Items.Count > 0 Then
                        For J As Integer = 0 To oDocItem.ListView1.Items.Count - 1
                            oDocItem.ListView1.Items(J).Selected = False
                        Next
                    End If
                    oDocItem.IsFocussed = False
                    oDocItem.CheckboxChecked = False
                End If
            Next
        End If
        'HACK!
        'the next if-statement is here to work around a double-event-issue with the selected item.
        Dim bSendEvent As Boolean = False
        ' The stored time is updated on every event, dropped ones included. Example: events at 0,
        ' 150 and 300 ms send only the first, because each gap is 150 ms.
        For i As Integer = 0 To m_lstDocuments.Count - 1
            If m_lstDocuments(i).DocumentIdentifier = strDocIdentifier Then
                If m_dicBlockDoubleEvents.ContainsKey(strDocIdentifier) = True Then
                    Dim tsLastEvent As DateTime = m_dicBlockDoubleEvents(strDocIdentifier)
                    Dim tsCurrentEvent As DateTime = DateTime.Now
                    ' Difference between this and the previous event in whole milliseconds, both
                    ' taken in UTC.
                    Dim iDiff As Int64 = CLng((tsCurrentEvent.ToUniversalTime().Ticks - tsLastEvent.ToUniversalTime().Ticks) / TimeSpan.TicksPerMillisecond)
                    If iDiff > 200 Then
                        bSendEvent = True
                    End If
                    m_dicBlockDoubleEvents.Item(strDocIdentifier) = tsCurrentEvent
                Else
                    m_dicBlockDoubleEvents.Add(strDocIdentifier, DateTime.Now)
                    bSendEvent = True
                End If
                Exit For
            End If
        Next

        ' Counted before any change below, so it includes the clicked document if it was already
        ' checked.
        Dim iSelectedDocCount As Integer = 0
        For i As Integer = 0 To m_lstDocuments.Count - 1
            If m_lstDocuments(i).CheckboxChecked = True Then
                iSelectedDocCount += 1
            End If
        Next

        Dim strNewFocusDocID As String = strDocIdentifier
        If bSendEvent = True Then
            ' Exact comparison: Ctrl together with Shift or Alt takes the plain selection branch.
            If Control.ModifierKeys = Keys.Control Then
                For i As Integer = 0 To m_lstDocuments.Count - 1
                    If m_lstDocuments(i).DocumentIdentifier = strDocIdentifier Then
                        ' Only documents with pages can be checked, which keeps the empty document
                        ' at the end out of the selection.
                        If m_lstDocuments(i).CheckboxChecked = False Then
                            If m_lstDocuments(i).ListView1.Items.Count > 0 Then
                                m_lstDocuments(i).CheckboxChecked = True
                            End If
                        Else
                            ' The last checked document cannot be unchecked with Ctrl; with more
                            ' than one checked, it is unchecked and focus moves to the next
                            ' checked document below it, or else the nearest checked one above.
                            If iSelectedDocCount > 1 Then
                                m_lstDocuments(i).CheckboxChecked = False
                                m_lstDocuments(i).IsFocussed = False
                                For J As Integer = 0 To m_lstDocuments(i).ListView1.Items.Count - 1
                                    m_lstDocuments(i).ListView1.Items(J).Selected = False
                                Next

                                Dim bFound As Boolean = False
                                For J As Integer = i + 1 To m_lstDocuments.Count - 1
                                    If m_lstDocuments(J).CheckboxChecked = True Then
                                        m_lstDocuments(J).IsFocussed = True
                                        strNewFocusDocID = m_lstDocuments(J).DocumentIdentifier
                                        m_lstDocuments(J).ListView1.Focus()
                                        m_lstDocuments(J).Focus()
                                        bFound = True
                                        Exit For
                                    End If
                                Next
                                If bFound = False Then
                                    For J As Integer = i - 1 To 0 Step -1
                                        If m_lstDocuments(J).CheckboxChecked = True Then
                                            m_lstDocuments(J).IsFocussed = True
                                            strNewFocusDocID = m_lstDocuments(J).DocumentIdentifier
                                            m_lstDocuments(i).Focus()
                                            m_lstDocuments(J).ListView1.Focus()
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Else
                        ' Other tiles keep their checks and only lose their page selection.
                        For J As Integer = 0 To m_lstDocuments(i).ListView1.Items.Count - 1
                            m_lstDocuments(i).ListView1.Items(J).Selected = False
                        Next
                    End If
                    ' Any open rename text box is closed on each tile.
                    m_lstDocuments(i).HideTextbox()
                Next
            Else
                ' Without Ctrl every other document is unchecked and its pages deselected; the
                ' clicked one is checked if it has pages.
                For i As Integer = 0 To m_lstDocuments.Count - 1
                    If m_lstDocuments(i).DocumentIdentifier <> strDocIdentifier Then
                        m_lstDocuments(i).CheckboxChecked = False
                        For J As Integer = 0 To m_lstDocuments(i).ListView1.Items.Count - 1
                            m_lstDocuments(i).ListView1.Items(J).Selected = False
                        Next
                    Else
                        If m_lstDocuments(i).ListView1.Items.Count > 0 Then
                            m_lstDocuments(i).CheckboxChecked = True
                        End If

                    End If
                    m_lstDocuments(i).HideTextbox()
                Next
            End If
            ' Focus and the event follow only events that passed the 200 ms filter.
            UpdateDocFocus(strNewFocusDocID)
            RaiseEvent DocumentSelectionChanged(GetDocumentSelectionList())
        End If
    End Sub

    ''' <summary>
    ''' True while any tile shows its rename text box.
    ''' </summary>
    Public Function IsRenameActive() As Boolean
        Dim bState As Boolean = False
        For i As Integer = 0 To m_lstDocuments.Count - 1
            If m_lstDocuments(i).Textbox1Visible = True Then
                bState = True
                Exit For
            End If
        Next
        Return bState
    End Function

    ''' <summary>
    ''' Saves the name in the store, shows it on the tile and tells the host renaming has ended.
    ''' </summary>
    Private Sub HandleMultiDokItem_RenameDocument(strDocIdentifier As String, strNewName As String)
        m_toolboxHelper.RenameDocument(strDocIdentifier, strNewName)
        For Each oItem As MultiDokItem In m_lstDocuments
            If oItem.DocumentIdentifier = strDocIdentifier Then
                oItem.UpdateInfoLabel(strNewName)
                Exit For
            End If
        Next
        RaiseEvent RenameFinished()
    End Sub

    Private Sub HandleMultiDokItem_RenameDocumentFinished(strDocIdentifier As String, strNewName As String)
        RaiseEvent RenameFinished()
    End Sub

    ''' <summary>
    ''' Opens the rename box on the focused tile; a document without pages, such as the empty one at
    ''' the end, is not renamed.
    ''' </summary>
    Public Sub RenameDocument()
        For Each oItem As MultiDokItem In m_lstDocuments
            If oItem.IsFocussed = True Then
                If oItem.ListView1.Items.Count <= 0 Then Exit Sub
                oItem.ShowTextbox()
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Marks one tile as focused: blue background, bold label, keyboard focus on its page list and,
    ''' with bCheckItem, checked. Other tiles lose focus and bold; checked ones keep the blue
    ''' background and unchecked ones turn grey, so colour shows the check state. An identifier no
    ''' tile has leaves none focused.
    ''' </summary>
    Public Sub UpdateDocFocus(ByVal strDocIdentifier As String, Optional ByVal bCheckItem As Boolean = False)
        For Each oItem As MultiDokItem In m_lstDocuments
            If oItem.DocumentIdentifier = strDocIdentifier Then
                Dim aDocBackColor As System.Drawing.Color = System.Drawing.Color.FromArgb(145, 184, 202)
                oItem.BackColor = aDocBackColor
                oItem.IsFocussed = True
                oItem.Focus()
                oItem.ListView1.Focus()
                oItem.Label1.Font = m_ItemFont_bold
                If bCheckItem = True Then
                    oItem.CheckboxChecked = True
                End If
            Else
                If oItem.CheckboxChecked = True Then
                    Dim aDocBackColor As System.Drawing.Color = System.Drawing.Color.FromArgb(145, 184, 202)
                    oItem.BackColor = aDocBackColor

                Else
                    oItem.BackColor = System.Drawing.Color.FromArgb(221, 221, 221)
                End If
                oItem.Label1.Font = m_ItemFont_normal
                oItem.IsFocussed = False

            End If
        Next
    End Sub

    ''' <summary>
    ''' Drop handler of the target tile; the source comes from m_strDragDropSourceDocument, set when
    ''' the drag began. Within one document the pages are only reordered. Between documents the
    ''' pages go into the target through DragDropPages and are deleted from the source; a target
    ''' that was empty is named, a new empty document is added, and an emptied source is deleted.
    ''' </summary>
    Private Sub HandleMultiDokItem_DragDropPages(strDocIdentifier As String, lstSelectedPages As List(Of PageInformation), strDropPageIdentifier As String, iInsertPosition As Integer)
        'move pages from A to B
        If strDocIdentifier = m_strDragDropSourceDocument Then
            'within same document

            Dim aCountOfAffectedItems As Integer = m_toolboxHelper.DragDropPages(strDocIdentifier, strDropPageIdentifier, lstSelectedPages, iInsertPosition)

            For Each oItem As MultiDokItem In m_lstDocuments
                If oItem.DocumentIdentifier = strDocIdentifier Then
                    oItem.RefreshAfterDocumentOperation(m_toolboxHelper)
                    Exit For
                End If
            Next
        Else
            'document B without any pages? --> move selected pages to new document
            'document A end up empty? --> delete document

            Dim bEmptyDocument As Boolean = False
            ' Read before the move: afterwards the target has pages and the empty-target case can
            ' no longer be seen.
            For Each oItem As MultiDokItem In m_lstDocuments
                If oItem.DocumentIdentifier = strDocIdentifier Then
                    If oItem.ListView1.Items.Count = 0 Then
                        bEmptyDocument = True
                    End If
                    Exit For
                End If
            Next

            Dim aCountOfAffectedItems As Integer = m_toolboxHelper.DragDropPages(strDocIdentifier, strDropPageIdentifier, lstSelectedPages, iInsertPosition)
            ' First barcode among the moved pages in list order; empty when none has one.
            Dim strTargetFilename As String = CheckListOfPagesForBarcodeInformation(lstSelectedPages)

            For Each oItem As MultiDokItem In m_lstDocuments
                If oItem.DocumentIdentifier = strDocIdentifier Then
                    oItem.RefreshAfterDocumentOperation(m_toolboxHelper)

                    'HACK: RENAME
                    If bEmptyDocument = True Then
                        ' The formerly empty target needs a real name; the host proposes one, from
                        ' the barcode when there is one.
                        Dim strNewDocumentName As String = ""
                        If strTargetFilename.Length > 0 And bEmptyDocument = True Then
                            'barcode case.
                            RaiseEvent QueryNewDocumentName(strNewDocumentName, strTargetFilename)
                        Else
                            'manual drag&drop
                            RaiseEvent QueryNewDocumentName(strNewDocumentName, "")
                        End If
                        m_toolboxHelper.RenameDocument(oItem.DocumentIdentifier, strNewDocumentName)
                        oItem.UpdateInfoLabel(strNewDocumentName)

                        'FORCE A FULL RE-BUILD AS PAGE COUNT IS WRONG IF THUMBNAIL IS DELETED FROM DISK AND IMPORTED FROM PREVIOUS BACKUP
                        oItem.FullRefresh(oItem.DocumentIdentifier, strNewDocumentName, m_toolboxHelper, m_iDocumentListHeight, False)
                    End If
                    'HACK: RENAME - END
                End If

                ' The same loop also meets the source tile; the moved pages are deleted from it
                ' with the all-pages guard turned off, so the source may end up empty.
                If oItem.DocumentIdentifier = m_strDragDropSourceDocument Then
                    oItem.RefreshAfterDocumentOperation(m_toolboxHelper)

                    'HACK FOR DELETE
                    DeletePages(oItem.DocumentIdentifier, oItem.DocumentName, lstSelectedPages, True)
                    'HACK FOR DELETE - END
                End If
            Next

            ' The formerly empty target now holds pages, so a new empty document is appended.
            If bEmptyDocument = True Then
                CreateOrHighlightEmptyDocument(False)
            End If

            'CHeck if source document is empty --> delete it
            For Each oItem As MultiDokItem In m_lstDocuments
                If oItem.DocumentIdentifier = m_strDragDropSourceDocument Then
                    If oItem.ListView1.Items.Count = 0 Then
                        ' An emptied source is removed from the store and its tile disposed,
                        ' without a dialog.
                        DeleteDocuments(False, oItem.DocumentIdentifier, False, "", "")
                    End If
                    Exit For
                End If
            Next

            ' The selection ends with only the target checked and focused.
            ResetAllCheckboxes()
            UpdateDocFocus(strDocIdentifier, True)
        End If

        ' Drag state is cleared on both paths; a later drop needs a new SetDragDropSourceDocument
        ' call to name its source.
        m_strDragDropSourceDocument = ""
        m_lstDragDropSelectedPages.Clear()
    End Sub

    ''' <summary>
    ''' Returns the barcode result of the first page in list order that has one, or an empty string.
    ''' </summary>
    Private Function CheckListOfPagesForBarcodeInformation(ByRef aListOfPages As List(Of PageInformation)) As String
        Dim strResult As String = ""
        For Each oPageInfo As PageInformation In aListOfPages
            If oPageInfo.strPageIdentifier.Length > 0 Then
                Dim strBarcodeResult As String = m_toolboxHelper.GetBarcodeResult(oPageInfo.strPageIdentifier)
                If strBarcodeResult.Length > 0 Then
                    strResult = strBarcodeResult
                    Exit For
                End If
            End If
        Next
        Return strResult
    End Function

    ''' <summary>
    ''' Identifiers of checked tiles in display order, so the first entry is the topmost checked
    ''' document; MergeDocuments uses that one as merge target.
    ''' </summary>
    Public Function GetDocumentSelectionList() As List(Of String)
        Dim strDocIDList As List(Of String) = New List(Of String)
        For Each oItem As MultiDokItem In m_lstDocuments
            If oItem.CheckboxChecked = True Then
                strDocIDList.Add(oItem.DocumentIdentifier)
            End If
        Next
        Return strDocIDList
    End Function

    ''' <summary>
    ''' Order matters: RebuildDocumentList replaces and disposes the tiles, then FillView places the
    ''' new ones.
    ''' </summary>
    Public Sub FullRefresh()
        RebuildDocumentList()
        FillView()
    End Sub

    ''' <summary>
    ''' Merges the listed documents into the first. All their pages, the target's included, go in
    ''' list order to MergePagesToDocument with the target's tile index; on success the other tiles
    ''' are removed, those documents deleted, and the target refreshed and focused. Returns 0 only
    ''' when the delete succeeds too. Example: [A, B, C] keeps A and removes B and C.
    ''' </summary>
    Public Function MergeDocuments(aListOfDocumentIdentifiers As List(Of String), Optional bSelectLastPage As Boolean = False) As Integer
        Dim iResult As Integer = -1
        If aListOfDocumentIdentifiers Is Nothing = False AndAlso aListOfDocumentIdentifiers.Count > 0 Then
            Dim lstNewPageList As List(Of PageInformation) = New List(Of PageInformation)
            For Each strDocID As String In aListOfDocumentIdentifiers
                Dim lstPageInfo As List(Of PageInformation) = m_toolboxHelper.GetPageIds_Archive(strDocID)
                For Each oPageInfo As PageInformation In lstPageInfo
                    lstNewPageList.Add(oPageInfo)
                Next
            Next
            ' Stays 0 when no pages were collected or the target has no tile.
            Dim iMergeIntoDocIndex As Integer = 0
            If lstNewPageList.Count > 0 Then
                For i As Integer = 0 To m_lstDocuments.Count - 1
                    If m_lstDocuments(i).DocumentIdentifier = aListOfDocumentIdentifiers(0) Then
                        iMergeIntoDocIndex = i
                        Exit For
                    End If
                Next
            End If

            If m_toolboxHelper.MergePagesToDocument(lstNewPageList, iMergeIntoDocIndex, New Action(Of Integer)(AddressOf Progress_Merge)) >= 0 Then

                Dim strMergeToDocumentID As String = aListOfDocumentIdentifiers(0)
                ' The caller's list object is changed as well: after this line it holds only the
                ' documents to delete.
                aListOfDocumentIdentifiers.RemoveAt(0) 'remove the first object from the list, because it will be our MERGE target

                m_lstDocuments(iMergeIntoDocIndex).RefreshAfterDocumentOperation(m_toolboxHelper)

                ' Walked backwards because tiles are removed from the list inside the loop.
                For i As Integer = m_lstDocuments.Count - 1 To 0 Step -1
                    Dim oItem As MultiDokItem = m_lstDocuments(i)
                    If oItem Is Nothing = False Then
                        If aListOfDocumentIdentifiers.Contains(oItem.DocumentIdentifier) = True Then
                            m_lstDocuments.Remove(oItem)
                            oItem.Dispose()
                        End If
                    End If
                Next

                If m_toolboxHelper.DeleteDocuments(aListOfDocumentIdentifiers, False, "", "") >= 0 Then
                    iResult = 0
                End If
                ' Restores the single empty document at the end before the rows are rebuilt.
                CreateOrHighlightEmptyDocument(False)
                FillView()

                For i As Integer = m_lstDocuments.Count - 1 To 0 Step -1
                    Dim oItem As MultiDokItem = m_lstDocuments(i)
                    If oItem Is Nothing = False Then
                        If oItem.DocumentIdentifier = strMergeToDocumentID Then
                            oItem.FullRefresh(oItem.DocumentIdentifier, oItem.DocumentName, m_toolboxHelper, m_iDocumentListHeight, False)
                        End If
                        oItem.UpdateInfoLabel("")
                        For J As Integer = 0 To oItem.ListView1.Items.Count - 1
                            oItem.ListView1.Items(J).Selected = False
                        Next
                        oItem.CheckboxChecked = False
                    End If
                Next
                UpdateDocFocus(strMergeToDocumentID, True)

                For i As Integer = m_lstDocuments.Count - 1 To 0 Step -1
                    Dim oItem As MultiDokItem = m_lstDocuments(i)
                    If oItem Is Nothing = False Then
                        If oItem.DocumentIdentifier = strMergeToDocumentID Then
                            oItem.ListView1.Focus()
                            ' Scrolls to and selects the final page of the merged document.
                            If bSelectLastPage = True AndAlso oItem.ListView1.Items.Count > 0 Then
                                oItem.ListView1.Items(oItem.ListView1.Items.Count - 1).EnsureVisible()
                                oItem.ListView1.Items(oItem.ListView1.Items.Count - 1).Selected = True
                                oItem.ListView1.Items(oItem.ListView1.Items.Count - 1).Focused = True
                            End If
                            Exit For
                        End If
                    End If
                Next

            End If
        End If

        Return iResult
    End Function

    ''' <summary>
    ''' Forwards merge progress to the Progress event; any value outside 0..100 ends the display
    ''' with an empty message and -1.
    ''' </summary>
    Private Sub Progress_Merge(ByVal iValue As Integer)
        If iValue >= 0 And iValue <= 100 Then
            RaiseEvent Progress("Merging pages", iValue)
        Else
            RaiseEvent Progress("", -1)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the given document, or with an empty identifier the checked ones, or with none
    ''' checked the focused one if it has pages. Returns -2 when nothing qualifies, 0 when the store
    ''' delete succeeds, else -1. bMoveToTrash, strReason and strTargetPath go straight to
    ''' ToolboxHelper.DeleteDocuments.
    ''' </summary>
    Public Function DeleteDocuments(bShowDialog As Boolean, ByVal strDocIdentifier As String, bMoveToTrash As Boolean, strReason As String, ByVal strTargetPath As String) As Integer
        Dim iResult As Integer = -1

        Dim bCloseDocViewerAndFocusList As Boolean = False
        ' Read now because FillView below sets m_bViewerActive to False; this copy decides whether
        ' the host is told the viewer closed.
        If m_bViewerActive = True Then
            bCloseDocViewerAndFocusList = True
        End If

        Dim lstDocIDs As List(Of String) = Nothing
        If strDocIdentifier.Length = 0 Then
            lstDocIDs = GetDocumentSelectionList()
        Else
            lstDocIDs = New List(Of String)
            lstDocIDs.Add(strDocIdentifier)
        End If

        If lstDocIDs.Count = 0 Then
            For i As Integer = 0 To m_lstDocuments.Count - 1
                Dim oItem As MultiDokItem = m_lstDocuments(i)
                If oItem.IsFocussed = True Then
                    If oItem.ListView1.Items.Count <= 0 Then Exit For
                    lstDocIDs.Add(oItem.DocumentIdentifier)
                    Exit For
                End If
            Next
        End If

        If lstDocIDs.Count = 0 Then Return -2
        Dim strQuestion As String = ""
        Dim bAutoInvokeOK As Boolean = False
        If bShowDialog = True Then
            If lstDocIDs.Count = 1 Then
                strQuestion = m_clsLang.GetText("docs_view_delete_one_doc_question", "Are you sure to delete the selected document ?")
            Else
                ' The %d in the translated text becomes the count; three documents give "Are you
                ' sure to delete 3 selected documents ?" with the default text.
                strQuestion = m_clsLang.GetText("docs_view_delete_docs_question", "Are you sure to delete %d selected documents ?").Replace("%d", lstDocIDs.Count)
            End If
        Else
            bAutoInvokeOK = True
        End If
        If bAutoInvokeOK = False Then
            ' DefaultButton2 makes No the default button, so pressing Enter does not delete.
            Dim ciResult As MsgBoxResult = MsgBox(strQuestion, MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, m_clsLang.GetText("docs_view_delete_documents_title", "Delete document(s)"))
            If ciResult = MsgBoxResult.Yes Then
                bAutoInvokeOK = True
            End If
        End If

        If bAutoInvokeOK = True Then
            ' Tiles are removed before the store call, walking backwards so removal does not skip
            ' items.
            For i As Integer = m_lstDocuments.Count - 1 To 0 Step -1
                Dim oItem As MultiDokItem = m_lstDocuments(i)
                If oItem Is Nothing = False Then
                    If lstDocIDs.Contains(oItem.DocumentIdentifier) = True Then
                        m_lstDocuments.Remove(oItem)
                        oItem.Dispose()
                    End If
                End If
            Next

            If m_toolboxHelper.DeleteDocuments(lstDocIDs, bMoveToTrash, strReason, strTargetPath) >= 0 Then
                ' The remaining tiles are reused; only the rows and spacers are rebuilt.
                Call FillView()
                For i As Integer = m_lstDocuments.Count - 1 To 0 Step -1
                    Dim oItem As MultiDokItem = m_lstDocuments(i)
                    If oItem Is Nothing = False Then
                        oItem.UpdateInfoLabel("")
                        For J As Integer = 0 To oItem.ListView1.Items.Count - 1
                            oItem.ListView1.Items(J).Selected = False
                        Next
                        oItem.CheckboxChecked = False
                    End If
                Next
                iResult = 0
            End If
            ' Runs after every confirmed delete, successful or not, and focuses the empty document
            ' at the end.
            CreateOrHighlightEmptyDocument(True)
        End If
        If bCloseDocViewerAndFocusList = True Then
            RaiseEvent DocViewerStateChanged(False, True)
        End If
        Return iResult
    End Function

    ''' <summary>
    ''' Splits one document in two at the single selected page, inserts a tile for the new part
    ''' right after the original, focuses it and, when one of its pages carries a barcode, renames
    ''' it to the first barcode. Returns 0 when ToolboxHelper returns a new identifier, else -1.
    ''' </summary>
    Public Function SplitDocument(Optional ByVal strDocIdentifier As String = "") As Integer
        Dim iResult As Integer = -1
        Dim strSelectedDocumentList As List(Of String) = GetDocumentSelectionList()

        ' Checked documents take priority; the argument, and then the focused document, are used
        ' only when none is checked.
        If strSelectedDocumentList.Count = 0 Then
            If strDocIdentifier.Length > 0 Then
                strSelectedDocumentList.Add(strDocIdentifier)
            Else
                For i As Integer = 0 To m_lstDocuments.Count - 1
                    Dim oItem As MultiDokItem = m_lstDocuments(i)
                    If oItem.IsFocussed = True Then
                        strSelectedDocumentList.Add(oItem.DocumentIdentifier)
                        Exit For
                    End If
                Next
            End If
        End If

        If strSelectedDocumentList.Count > 1 Then
            MsgBox(m_clsLang.GetText("docs_view_split_only_one_doc_message", "You can only execute this operation on one document."), MsgBoxStyle.Exclamation, m_clsLang.GetText("docs_view_split_error_title", "Error"))
            Return iResult
        End If

        If strSelectedDocumentList.Count = 0 Then
            Return iResult
        End If

        Dim strSplitDocumentID As String = strSelectedDocumentList(0)
        Dim strNewDocumentName As String = ""
        Dim iSelectedPageCount As Integer = -1
        Dim iListIndex As Integer = 0
        Dim iPageCount As Integer = -1

        For Each oItem As MultiDokItem In m_lstDocuments
            If oItem.DocumentIdentifier = strSplitDocumentID Then
                strNewDocumentName = oItem.DocumentName
                ' Holds the selected page index, not a count; it stays -1 when zero or several
                ' pages are selected.
                If oItem.ListView1.SelectedIndices.Count = 1 Then
                    iSelectedPageCount = oItem.ListView1.SelectedIndices(0)
                End If
                iPageCount = oItem.ListView1.Items.Count
                Exit For
            End If
            iListIndex += 1
        Next

        ' The split position must lie after the first page and inside the document. Example: with
        ' 5 pages, index 0 is refused and indexes 1 to 4 are accepted.
        If iSelectedPageCount = 0 Or iSelectedPageCount > iPageCount - 1 Then
            MsgBox(m_clsLang.GetText("docs_view_split_invalid_position_message", "Invalid page position for this operation."), MsgBoxStyle.Exclamation, m_clsLang.GetText("docs_view_split_error_title", "Error"))
            Return iResult
        End If
        ' Reached when no single page is selected.
        If iSelectedPageCount < 0 Then
            MsgBox(m_clsLang.GetText("docs_view_split_no_page_selected_message", "No page selected."), MsgBoxStyle.Exclamation, m_clsLang.GetText("docs_view_split_error_title", "Error"))
            Return iResult
        End If
        If iPageCount = 1 Then
            MsgBox(m_clsLang.GetText("docs_view_split_single_page_document_message", "You can't split an single-page document."), MsgBoxStyle.Exclamation, m_clsLang.GetText("docs_view_split_error_title", "Error"))
            Return iResult
        End If

        ' The returned identifier is empty when the store created no second document.
        Dim strNewDocumentIdentifier As String = m_toolboxHelper.SplitDocumentTwoParts(strSplitDocumentID, iSelectedPageCount, New Action(Of Integer)(AddressOf ProgressSplit))

        For Each oItem As MultiDokItem In m_lstDocuments
            If oItem.DocumentIdentifier = strSplitDocumentID Then
                ' The original tile is rebuilt to show its shorter page list.
                oItem.FullRefresh(oItem.DocumentIdentifier, oItem.DocumentName, m_toolboxHelper, m_iDocumentListHeight, False)
                Exit For
            End If
        Next

        If strNewDocumentIdentifier.Length > 0 Then
            ' The new part takes the original name with -2 appended, for example "Invoice" becomes
            ' "Invoice-2", until a barcode renames it.
            Dim oNewDocItem As MultiDokItem = New MultiDokItem(m_MultiDokType, strNewDocumentIdentifier, strNewDocumentName & "-2", m_toolboxHelper, m_iDocumentListHeight, m_clsLang, m_EasyGUI)
            ConnectMultiDokItemEventsAndRefreshTranslation(oNewDocItem)
            ' Inserted at the original's index + 1 so it appears directly below it after FillView.
            m_lstDocuments.Insert(Math.Max(0, iListIndex + 1), oNewDocItem)
            FillView()
            UpdateDocFocus(strNewDocumentIdentifier, True)
            For Each oItem As MultiDokItem In m_lstDocuments
                If oItem.DocumentIdentifier = strNewDocumentIdentifier Then
                    m_Panel.Update()
                    For j As Integer = 0 To oItem.ListView1.Items.Count - 1
                        If j = 0 Then
                            oItem.ListView1.Items(0).Selected = True
                        Else
                            oItem.ListView1.Items(0).Selected = False
                        End If
                    Next
                    ' Each pause is followed by DoEvents so pending layout and paint messages are
                    ' processed between the focus calls.
                    Thread.Sleep(50)
                    Application.DoEvents()
                    oItem.Focus()
                    Thread.Sleep(50)
                    Application.DoEvents()
                    oItem.ListView1.Focus()

                    ' The first page in list order whose barcode data yields a non-empty first
                    ' barcode names the new document.
                    For i As Integer = 0 To oItem.ListView1.Items.Count - 1
                        Dim oListviewItem As ListViewItem = oItem.ListView1.Items(i)
                        If oListviewItem.Tag Is Nothing = False Then
                            Dim oPageInfo As PageInformation = CType(oListviewItem.Tag, PageInformation)
                            Dim strBarcodeResult As String = m_toolboxHelper.GetBarcodeResult(oPageInfo.strPageIdentifier)
                            If strBarcodeResult.Length > 0 Then
                                Dim strFirstBarcode As String = ParseJsonDataAndGetFirstBarcode(strBarcodeResult)
                                If strFirstBarcode.Length > 0 Then
                                    m_toolboxHelper.RenameDocument(oItem.DocumentIdentifier, strFirstBarcode)
                                    oItem.UpdateInfoLabel(strFirstBarcode)
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
                ' This part of the loop runs for every tile: all page selections are cleared and
                ' labels refreshed.
                For J As Integer = 0 To oItem.ListView1.Items.Count - 1
                    oItem.ListView1.Items(J).Selected = False
                Next
                oItem.UpdateInfoLabel("")
            Next
            iResult = 0
        End If
        Return iResult
    End Function

    Private Sub HandleMultiDokItem_CutPages(aPagesList As List(Of PageInformation), strDocIdentifier As String, strDocumentName As String)
        Int_Clipboard_CutPages(aPagesList, strDocIdentifier, strDocumentName)
    End Sub


    ''' <summary>
    ''' Copies the selected pages of the focused tile; nothing happens without a focused tile or
    ''' selected pages.
    ''' </summary>
    Public Sub Clipboard_CopyPages()
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.IsFocussed = True Then
                If oItem.ListView1.Items.Count <= 0 OrElse oItem.ListView1.SelectedItems.Count <= 0 Then Exit Sub
                Int_Clipboard_CopyPages(oItem.GetListOfSelectedPages())
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Pastes into the focused document after its last selected page, or with index -1 when no page
    ''' is selected; ToolboxHelper decides where -1 places the pages.
    ''' </summary>
    Public Sub Clipbard_PastePages()
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.IsFocussed = True Then
                If oItem.ListView1.SelectedItems.Count > 0 Then
                    Dim iIndex As Integer = oItem.ListView1.SelectedIndices(oItem.ListView1.SelectedIndices.Count - 1)
                    Int_Clipbard_PastePages(oItem.DocumentIdentifier, iIndex)
                Else
                    Int_Clipbard_PastePages(oItem.DocumentIdentifier, -1)
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Cuts the selected pages of the focused document, subject to the all-pages guard in
    ''' Int_Clipboard_CutPages.
    ''' </summary>
    Public Sub Clipboard_CutPages()
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.IsFocussed = True Then
                If oItem.ListView1.Items.Count <= 0 Then Exit Sub
                If oItem.ListView1.SelectedItems.Count <= 0 Then Exit Sub
                Int_Clipboard_CutPages(oItem.GetListOfSelectedPages(), oItem.DocumentIdentifier, oItem.DocumentName)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Cut is copy plus delete: the clipboard is emptied and filled with the pages, then the pages
    ''' are deleted and the tile rebuilt. A negative delete result stops before the rebuild, with
    ''' the pages both on the clipboard and still in the document.
    ''' </summary>
    Private Sub Int_Clipboard_CutPages(aPagesList As List(Of PageInformation), strDocIdentifier As String, strDocName As String)
        ' GetPageCountOfCurrentDocument counts the focused document and, through ByRef, writes
        ' that document's identifier into strDocIdentifier, which the delete below then uses.
        ' Example: cutting 3 of 3 pages shows the message; 2 of 3 continues.
        If GetPageCountOfCurrentDocument(strDocIdentifier) <= aPagesList.Count Then
            Dim strText As String = m_clsLang.GetText("docs_clipboard_cut_not_all_text", "You are not allowed to cut all pages of a document.")
            Dim strCaption As String = m_clsLang.GetText("docs_clipboard_cut_not_all_title", "Error")
            MsgBox(strText, MsgBoxStyle.Exclamation, strCaption)
            Exit Sub
        End If

        m_toolboxHelper.Clipboard_Clear()
        m_toolboxHelper.Clipboard_CopyPagesToClipboard(aPagesList)

        Dim iResult As Integer = m_toolboxHelper.DeletePages(strDocIdentifier, strDocName, aPagesList)
        If iResult < 0 Then Exit Sub
        For Each oItem In m_lstDocuments
            If oItem.DocumentIdentifier = strDocIdentifier Then
                oItem.FullRefresh(oItem.DocumentIdentifier, oItem.DocumentName, m_toolboxHelper, m_iDocumentListHeight, False)
                oItem.UpdateInfoLabel("")
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces the clipboard contents with the given pages.
    ''' </summary>
    Private Sub Int_Clipboard_CopyPages(aPagesList As List(Of PageInformation))
        m_toolboxHelper.Clipboard_Clear()
        m_toolboxHelper.Clipboard_CopyPagesToClipboard(aPagesList)
    End Sub

    Public Sub Clipboard_PastePages()
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.IsFocussed = True Then
                Dim strDocID As String = oItem.DocumentIdentifier
                For ii As Integer = 0 To oItem.ListView1.Items.Count - 1
                    Dim bSelected As Boolean = oItem.ListView1.Items(ii).Selected
                Next
                Exit For
            End If
        Next
    End Sub

    Private Sub HandleMultiDokItem_CopyPages(aPagesList As List(Of PageInformation))
        Int_Clipboard_CopyPages(aPagesList)
    End Sub

    ''' <summary>
    ''' Pastes clipboard pages into a document at iSelectedIndex and rebuilds its tile. When the
    ''' target had no pages, the host is asked for a name, using the first barcode found on its
    ''' pages, and a new empty document is appended.
    ''' </summary>
    Private Sub Int_Clipbard_PastePages(strDocIdentifier As String, iSelectedIndex As Integer)
        Dim bDocIsEmpty As Boolean = False
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.DocumentIdentifier = strDocIdentifier Then
                If oItem.ListView1.Items.Count <> 0 Then
                    Exit For
                End If
                ' Recorded before the paste, while the empty state is still visible.
                bDocIsEmpty = True
                Exit For
            End If
        Next

        Dim iResult As Integer = m_toolboxHelper.Clipboard_Paste(strDocIdentifier, iSelectedIndex)
        ' On failure nothing is refreshed and no empty document is added.
        If iResult < 0 Then Exit Sub

        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.DocumentIdentifier = strDocIdentifier Then
                oItem.FullRefresh(oItem.DocumentIdentifier, oItem.DocumentName, m_toolboxHelper, m_iDocumentListHeight, False)
                Dim strBarcodeResult As String = ""
                For J As Integer = 0 To oItem.ListView1.Items.Count - 1
                    If oItem.ListView1.Items(J).Tag Is Nothing = False Then
                        Dim oPageInfo As PageInformation = CType(oItem.ListView1.Items(J).Tag, PageInformation)
                        strBarcodeResult = m_toolboxHelper.GetBarcodeResult(oPageInfo.strPageIdentifier)
                        If strBarcodeResult.Length > 0 Then
                            Exit For
                        End If
                    End If
                Next

                If bDocIsEmpty = True Then
                    Dim strNewDocumentName As String = ""
                    RaiseEvent QueryNewDocumentName(strNewDocumentName, strBarcodeResult)
                    m_toolboxHelper.RenameDocument(oItem.DocumentIdentifier, strNewDocumentName)
                    oItem.UpdateInfoLabel(strNewDocumentName)
                Else
                    oItem.UpdateInfoLabel(oItem.DocumentName)
                End If
                Exit For
            End If
        Next
        ' Restores the single empty document at the end in case the pasted-into document was that
        ' one.
        CreateOrHighlightEmptyDocument(False)
        ' The pasted-into document ends focused and checked.
        UpdateDocFocus(strDocIdentifier, True)
    End Sub

    Private Sub HandleMultiDokItem_PastePages(strDocIdentifier As String, iSelectedIndex As Integer)
        Int_Clipbard_PastePages(strDocIdentifier, iSelectedIndex)
    End Sub

    ''' <summary>
    ''' Closes the viewer for the focused document and page and tells the host with the given tab
    ''' flag; does nothing when no viewer is active.
    ''' </summary>
    Public Sub CloseDocViewer(ByVal bWithChangeTabNotification As Boolean)
        If m_bViewerActive = True Then
            Dim strCurrentDocIdentifier As String = ""
            Dim strCurrentPageIdentifier As String = ""
            Dim iCurrentPageIndex As Integer = -1
            Dim strDocumentName As String = ""
            GetCurrentDocAndPageIdentifier(strCurrentDocIdentifier, strCurrentPageIdentifier, iCurrentPageIndex, strDocumentName)
            CloseDocViewer(strCurrentDocIdentifier, strCurrentPageIdentifier, iCurrentPageIndex)
            If m_clsSceyeDocViewer Is Nothing = False Then
                m_clsSceyeDocViewer.Clear()
            End If
            m_clsSceyeDocViewer = Nothing
            RaiseEvent DocViewerStateChanged(False, bWithChangeTabNotification)
        End If
    End Sub

    ''' <summary>
    ''' True only when no document is checked and the focused document has no real pages; its
    ''' identifier is then returned through aDocIdentifier. Pages that are only scan previews count
    ''' as none, see GetPageCountOfCurrentDocument.
    ''' </summary>
    Public Function IsFastActionOK(ByRef aDocIdentifier As String) As Boolean
        Dim bFastActionOK As Boolean = False
        Dim lstSelectedDocs As List(Of String) = GetDocumentSelectionList()
        Dim strCurrentDocIdentifier As String = ""
        Dim iResult As Integer = GetPageCountOfCurrentDocument(strCurrentDocIdentifier)
        If lstSelectedDocs.Count = 0 And iResult = 0 And strCurrentDocIdentifier.Length > 0 Then
            aDocIdentifier = strCurrentDocIdentifier
            bFastActionOK = True
        End If
        Return bFastActionOK
    End Function


    ''' <summary>
    ''' Restores the list after the viewer: rebuilds the rows, scrolls to and focuses the document,
    ''' makes it the only checked one, turns multi-selection back on and selects the page that was
    ''' shown. Example: page index 7 in a document that now has 5 pages selects the last page, index
    ''' 4.
    ''' </summary>
    Public Sub CloseDocViewer(ByVal strDocIdentifier As String, ByVal strPageIdentifier As String, ByVal iCurrentPageIndex As Integer)
        If m_bViewerActive = True Then
            ' Cleared before the refresh steps, so any nested call returns at the guard above.
            m_bViewerActive = False
            FillView()
            ScrollToItem(strDocIdentifier)
            ResetAllHighlight()
            ResetAllCheckboxes()
            UpdateDocFocus(strDocIdentifier, True)
            For i As Integer = 0 To m_lstDocuments.Count - 1
                Dim oItem As MultiDokItem = m_lstDocuments(i)
                If oItem.IsFocussed = True Then
                    ' ViewSelectedDocument turned multi-selection off; it is restored here even
                    ' when the document has no pages.
                    oItem.ListView1.MultiSelect = True
                    If oItem.ListView1.Items.Count <= 0 Then Exit For
                    If iCurrentPageIndex > oItem.ListView1.Items.Count - 1 Then iCurrentPageIndex = oItem.ListView1.Items.Count - 1
                    If iCurrentPageIndex < 0 Then Exit For
                    oItem.ListView1.EnsureVisible(iCurrentPageIndex)
                    oItem.ListView1.Items(iCurrentPageIndex).Selected = True
                    oItem.ListView1.Items(iCurrentPageIndex).Focused = True
                    Exit For
                End If
            Next

            If m_clsSceyeDocViewer Is Nothing = False Then
                m_clsSceyeDocViewer.Clear()
            End If
            m_clsSceyeDocViewer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same mapping as Progress_Merge, with a split message.
    ''' </summary>
    Private Sub ProgressSplit(ByVal iProgressValue As Integer)
        If iProgressValue >= 0 And iProgressValue <= 100 Then
            RaiseEvent Progress("splitting document", iProgressValue)
        Else
            RaiseEvent Progress("", -1)
        End If
    End Sub

    ''' <summary>
    ''' Sets a new tile height, rebuilds every tile at that height and lays out the rows again; the
    ''' current height is ignored. FillView at the end leaves spacer rows at 0 and tile rows at
    ''' iHeight.
    ''' </summary>
    Public Sub ChangeDocListSize(ByVal iHeight As Integer)
        If iHeight = m_iDocumentListHeight Then Exit Sub
        For i As Integer = 0 To m_tlp.RowStyles.Count - 1
            m_tlp.RowStyles(i).Height = iHeight + 5
        Next
        m_tlp.Refresh()
        m_tlp.Height = m_tlp.RowStyles.Count * (iHeight + 5)
        m_iDocumentListHeight = iHeight
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            oItem.FullRefresh(oItem.DocumentIdentifier, oItem.DocumentName, m_toolboxHelper, iHeight, False)
        Next
        FillView()
    End Sub

    ''' <summary>
    ''' Opens the viewer for the focused document. Unfocused tiles are unchecked, EnableViewerMode
    ''' collapses all other rows and enlarges the focused document's spacer, and the viewer is
    ''' created inside that spacer panel at the first selected page or page 0. Without a focused
    ''' document nothing opens and no event is raised.
    ''' </summary>
    Public Sub ViewSelectedDocument(ByVal bWithChangeTabNotificationEvent As Boolean)
        Dim iFirstSelectedDocIndex As Integer = -1

        Dim iCount As Integer = m_lstDocuments.Count - 1
        For i As Integer = 0 To iCount
            If m_lstDocuments(i).IsFocussed = False Then
                m_lstDocuments(i).CheckboxChecked = False
            End If
        Next

        iFirstSelectedDocIndex = EnableViewerMode()
        ' The refreshes and DoEvents let the new row heights take effect before the viewer is
        ' placed into the spacer panel.
        m_frmParent.Refresh()
        m_tlp.Refresh()
        Application.DoEvents()

        Dim bViewerLoadedOK As Boolean = False
        If iFirstSelectedDocIndex >= 0 Then
            Dim oItem As MultiDokItem = m_lstDocuments(iFirstSelectedDocIndex)
            m_clsSceyeDocViewer = New clsSceyeDocViewer(m_frmParent, m_MultiDokType, m_toolboxHelper, oItem.DocumentIdentifier, oItem.ImageList1, m_clsLang, 64)
            AddHandler m_clsSceyeDocViewer.PageEditCommand, AddressOf Handler_Viewer_PageCommand
            AddHandler m_clsSceyeDocViewer.PageEditCut_Rectangle, AddressOf Handler_Viewer_PageEdit_Cut_Rectangle
            AddHandler m_clsSceyeDocViewer.QueryPageImportStatus, AddressOf Handler_Viewer_QueryPageImportStatus
            If oItem.ListView1.SelectedIndices.Count = 0 Then
                ' Row index * 2 is the spacer above the tile, placed there by FillView.
                m_clsSceyeDocViewer.ViewDocument(0, CType(m_tlp.GetControlFromPosition(0, iFirstSelectedDocIndex * 2), Panel))
            Else
                m_clsSceyeDocViewer.ViewDocument(oItem.ListView1.SelectedIndices(0), CType(m_tlp.GetControlFromPosition(0, iFirstSelectedDocIndex * 2), Panel))
            End If
            ' While the viewer is open the thumbnail list allows only one selected page;
            ' CloseDocViewer turns multi-selection back on.
            oItem.ListView1.MultiSelect = False
            bViewerLoadedOK = True
        End If

        If bViewerLoadedOK = True Then
            ' Set only after the viewer exists, so handlers that use m_clsSceyeDocViewer when this
            ' flag is true find it.
            m_bViewerActive = True

            RaiseEvent ListViewItemMouseHover("", "")
            RaiseEvent DocViewerStateChanged(True, bWithChangeTabNotificationEvent)
        End If
    End Sub

    ''' <summary>
    ''' Reports a page status to the viewer: PDFIMPORT when the page has a non-empty detail string
    ''' for the queried index, ALREADYCUT when a cut region is set. The cut check runs second and
    ''' wins when both apply; with neither, strPageStatus keeps the caller's value.
    ''' </summary>
    Public Sub Handler_Viewer_QueryPageImportStatus(ByVal strPageIdentifier As String, ByRef strPageStatus As String)
        Dim strPDFDetails As String = m_toolboxHelper.GetPageDetailString(MultiDokType.Archive, 0, strPageIdentifier)
        If strPDFDetails.Length > 0 Then
            strPageStatus = "PDFIMPORT"
        End If

        Dim iBorderRemoval As Integer = 0
        If m_toolboxHelper.IsCutRegionSet(strPageIdentifier, iBorderRemoval) = True Then
            strPageStatus = "ALREADYCUT"
        End If
    End Sub

    ''' <summary>
    ''' Boolean form of ToolboxHelper.IsCutRegionSet; the border removal value it also returns is
    ''' discarded.
    ''' </summary>
    Public Function IsCutRegionSet(ByVal strPageIdentifier As String) As Boolean
        Dim bIsCutSet As Boolean = False
        Dim iBR As Integer = 0
        If m_toolboxHelper.IsCutRegionSet(strPageIdentifier, iBR) = True Then
            bIsCutSet = True
        End If
        Return bIsCutSet
    End Function

    ''' <summary>
    ''' Switches the viewer's selection mode on or off; without a viewer nothing happens.
    ''' </summary>
    Public Sub ToggleEditMode(ByVal strPageIdentifier As String, ByVal bEnabled As Boolean)
        If m_clsSceyeDocViewer Is Nothing = True Then
            Exit Sub
        End If

        If bEnabled = True Then
            m_clsSceyeDocViewer.ToggleSelectionMode(True)
        Else
            m_clsSceyeDocViewer.ToggleSelectionMode(False)
        End If
    End Sub

    ''' <summary>
    ''' Collects all archive documents with zero pages first and deletes them in one call
    ''' afterwards, so deleting does not shift the indexes still being read.
    ''' </summary>
    Public Function RemoveAllEmptyDocuments() As Integer
        Dim iResult As Integer = -1

        Dim lstDocs As List(Of String) = New List(Of String)
        For i As Integer = 0 To m_toolboxHelper.GetDocCount_Archive() - 1
            Dim iPageCount As Integer = m_toolboxHelper.GetPageCount_Archive(i)
            If iPageCount = 0 Then
                Dim strDocID As String = ""
                m_toolboxHelper.GetDocumentName_Archive(i, strDocID)
                lstDocs.Add(strDocID)
            End If
        Next
        m_toolboxHelper.DeleteDocuments(lstDocs, False, "", "")

        Return iResult
    End Function

    ''' <summary>
    ''' Attaches every tile event this class handles and applies the current language; tiles created
    ''' in this class all go through here.
    ''' </summary>
    Private Sub ConnectMultiDokItemEventsAndRefreshTranslation(ByRef aMultiDokItem As MultiDokItem)
        AddHandler aMultiDokItem.DragDropPages, AddressOf HandleMultiDokItem_DragDropPages
        AddHandler aMultiDokItem.DocumentSelected, AddressOf HandleMultiDokItem_DocumentSelected
        AddHandler aMultiDokItem.ViewSelectedItem, AddressOf HandleMultiDokItem_ViewSelectedItem
        AddHandler aMultiDokItem.SplitDocument, AddressOf HandlerMultiDokItem_Split
        AddHandler aMultiDokItem.RenameDocument, AddressOf HandleMultiDokItem_RenameDocument
        AddHandler aMultiDokItem.RenameDocumentFinished, AddressOf HandleMultiDokItem_RenameDocumentFinished
        AddHandler aMultiDokItem.DeleteDocument, AddressOf HandleMultiDokItem_DeleteDocument
        AddHandler aMultiDokItem.DeleteSelectedPages, AddressOf HandleMultiDokItem_DeletePages
        AddHandler aMultiDokItem.CutSelectedPages, AddressOf HandleMultiDokItem_CutPages
        AddHandler aMultiDokItem.CopySelectedPages, AddressOf HandleMultiDokItem_CopyPages
        AddHandler aMultiDokItem.PastePages, AddressOf HandleMultiDokItem_PastePages
        AddHandler aMultiDokItem.LockScanEvent, AddressOf HandleMultiDokItem_LockScanEvent
        AddHandler aMultiDokItem.ListviewKeyDown, AddressOf HandleMultiDokItem_ListviewKeyDown
        AddHandler aMultiDokItem.ListviewKeyUp, AddressOf HandleMultiDokItem_ListviewKeyUp
        AddHandler aMultiDokItem.MouseWheel2, AddressOf HandleMultiDokItem_MouseWheel
        AddHandler aMultiDokItem.SetDragDropSourceDocument, AddressOf HandleMultiDokItem_SetDragDropSourceDocument
        AddHandler aMultiDokItem.GetDragDropSourceDocument, AddressOf HandleMultiDokItem_GetDragDropSourceDocument
        AddHandler aMultiDokItem.PageSelectionChanged, AddressOf HandleMultiDokItem_PageSelectionChanged
        AddHandler aMultiDokItem.DocumentSelectedViaMouseclick, AddressOf HandleMultiDokItem_DocumentSelectedViaMouseclick
        AddHandler aMultiDokItem.CopyPageToClipboard, AddressOf HandleMultiDokItem_CopyPageToClipboard
        AddHandler aMultiDokItem.ItemMouseHover, AddressOf HandleMultiDokItem_ItemMouseHover
        AddHandler aMultiDokItem.EditRotateLeft, AddressOf HandleMultiDokItem_EditRotateLeft
        AddHandler aMultiDokItem.EditRotateRight, AddressOf HandleMultiDokItem_EditRotateRight
        AddHandler aMultiDokItem.EditCut, AddressOf HandleMultiDokItem_EditCut
        AddHandler aMultiDokItem.DragDropImport, AddressOf HandleMultiDokItem_DragDropImport

        aMultiDokItem.UpdateTranslation(m_clsLang)

        aMultiDokItem.m_bAutoFeedGUI = m_bAutoFeedGUI
    End Sub

    ''' <summary>
    ''' Rotation from a tile goes through SendPageCommand, which uses the viewer when it is active
    ''' and the focused page otherwise.
    ''' </summary>
    Private Sub HandleMultiDokItem_EditRotateLeft()
        SendPageCommand("RotateLeft90", -1)
    End Sub

    Private Sub HandleMultiDokItem_EditRotateRight()
        SendPageCommand("RotateRight90", -1)
    End Sub

    ''' <summary>
    ''' Imports dropped files one by one, with a status bar naming each file and a progress bar
    ''' stepping once per file. Each file goes through AddFileSync, which rebuilds all tiles.
    ''' Afterwards the empty document is restored and the last imported document is scrolled to and
    ''' made the only checked one.
    ''' </summary>
    Private Sub HandleMultiDokItem_DragDropImport(aListOfFiles As List(Of String))
        Dim strDocumentID As String = ""
        m_frmParent.Cursor = System.Windows.Forms.Cursors.WaitCursor
        m_frmParent.StatusStrip1.Visible = True
        Application.DoEvents()
        Threading.Thread.Sleep(100)

        m_frmParent.ToolStripProgressBar1.Maximum = aListOfFiles.Count
        m_frmParent.ToolStripProgressBar1.Value = 0

        For Each strImportFilename As String In aListOfFiles
            Dim strImportTextStatusLabel As String = m_clsLang.GetText("status_import_text_label", "Importing")
            m_frmParent.ToolStripStatusLabel1.Text = strImportTextStatusLabel & " " & strImportFilename
            m_frmParent.ToolStripStatusLabel2.Text = ""
            m_frmParent.ToolStripStatusLabel3.Text = ""
            m_frmParent.ToolStripStatusLabel4.Text = ""

            m_frmParent.ToolStripProgressBar1.Increment(1)
            m_frmParent.StatusStrip1.Refresh()
            Application.DoEvents()
            Threading.Thread.Sleep(100)

            Dim strDocumentName As String = ""
            Try
                ' The file name without extension becomes the document name; on an exception the
                ' name stays empty and the import still runs.
                strDocumentName = IO.Path.GetFileNameWithoutExtension(strImportFilename)
            Catch ex As Exception

            End Try
            ' Reset for each file, so after the loop it holds the identifier of the last import.
            strDocumentID = ""
            AddFileSync(strImportFilename, strDocumentID, strDocumentName)
        Next
        m_frmParent.Cursor = System.Windows.Forms.Cursors.Default
        m_frmParent.StatusStrip1.Visible = False

        CreateOrHighlightEmptyDocument(False)

        'new document
        ScrollToItem(strDocumentID)
        CheckSingleDocument(strDocumentID)
    End Sub

    ''' <summary>
    ''' Each branch sends Cut with value 1 through SendPageCommand: with the viewer active it goes
    ''' to the viewer's PageCommand, otherwise to ToggleEditMode.
    ''' </summary>
    Private Sub SwitchToCutRegionMode(ByVal strPageIdentifier As String)
        Dim strExistingCutRegion As String = m_toolboxHelper.GetPageDetailString(MultiDokType.Archive, 7, strPageIdentifier)
        If strExistingCutRegion.Length > 0 Then
            If strExistingCutRegion.Contains("0#0#0#0#0") = True Then
                SendPageCommand("Cut", 1)
            Else
                SendPageCommand("Cut", 1)
            End If
        Else
            SendPageCommand("Cut", 1)
        End If
    End Sub

    Private Sub HandleMultiDokItem_EditCut(strDocIdentifier As String, strPageIdentifier As String)
        SwitchToCutRegionMode(strPageIdentifier)
    End Sub

    ''' <summary>
    ''' While the viewer is active, hover is reported with empty identifiers instead of the hovered
    ''' page.
    ''' </summary>
    Private Sub HandleMultiDokItem_ItemMouseHover(strDocIdentifier As String, strPageIdentifier As String)
        If m_bViewerActive = True Then
            RaiseEvent ListViewItemMouseHover("", "")
        Else
            RaiseEvent ListViewItemMouseHover(strDocIdentifier, strPageIdentifier)
        End If
    End Sub

    ''' <summary>
    ''' Asks how to delete: selection 0 moves the document to the trash, 1 deletes it permanently,
    ''' any other value does nothing. Both paths skip DeleteDocuments' own yes/no dialog.
    ''' </summary>
    Private Sub HandleMultiDokItem_DeleteDocument(strDocIdentifier As String)
        Dim iResult As Integer = ShowDeleteDocumentDialog()
        If iResult = 0 Then
            Dim strReason As String = m_clsLang.GetText("docs_delete_reason_user", "User delete")
            DeleteDocuments(False, strDocIdentifier, True, strReason, "")
        ElseIf iResult = 1 Then
            Dim strReason As String = m_clsLang.GetText("docs_delete_reason_user", "User delete")
            DeleteDocuments(False, strDocIdentifier, False, strReason, "")
        End If
    End Sub

    ''' <summary>
    ''' Copies one page to the Windows clipboard as a bitmap at a size the user picks. Width and
    ''' height are swapped for 90 and 270 degree rotation. Example: 2480 x 3508 stored at 90 degrees
    ''' becomes a 3508 x 2480 bitmap, and 30 percent of it is 1052 x 744.
    ''' </summary>
    Private Sub HandleMultiDokItem_CopyPageToClipboard(ByVal strDocIdentifier As String, strPageIdentifier As String)
        Dim iWidth As Integer = 0, iHeight As Integer = 0, iDPI As Integer = 0, iRotation As Integer = 0
        Dim iResizePercent As Integer = -1
        ' A negative result means no image information, and nothing is copied.
        If m_toolboxHelper.GetPageImageInfo(strPageIdentifier, "FULL", iWidth, iHeight, iDPI, iRotation) < 0 Then Return

        If iRotation = 270 Or iRotation = 90 Then
            iResizePercent = QueryResizeOption(iDPI, iHeight, iWidth)
        Else
            iResizePercent = QueryResizeOption(iDPI, iWidth, iHeight)
        End If
        ' Cancelling the size dialog returns -1 and stops here.
        If iResizePercent <= 0 Then Return

        Dim iTargetWidth As Integer = iWidth
        Dim iTargetHeight As Integer = iHeight
        If iRotation = 90 Or iRotation = 270 Then
            iTargetWidth = iHeight
            iTargetHeight = iWidth
        End If

        Using aSourceBitmap As Bitmap = New Bitmap(iTargetWidth, iTargetHeight, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            m_toolboxHelper.GetPageImage(strPageIdentifier, "FULL", aSourceBitmap)
            ' The division gives a Double that is rounded when stored into the Integer.
            Dim iTargetWidth_new As Integer = (aSourceBitmap.Width * iResizePercent) / 100
            Dim iTargetHeight_new As Integer = (aSourceBitmap.Height * iResizePercent) / 100
            Using aTargetBitmap As Bitmap = New Bitmap(iTargetWidth_new, iTargetHeight_new, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                Using aGr As Graphics = Graphics.FromImage(aTargetBitmap)
                    aGr.DrawImage(aSourceBitmap, New Rectangle(0, 0, aTargetBitmap.Width, aTargetBitmap.Height), New Rectangle(0, 0, aSourceBitmap.Width, aSourceBitmap.Height), GraphicsUnit.Pixel)
                    ' The clone, not aTargetBitmap, goes to the clipboard; aTargetBitmap is
                    ' disposed when its Using block ends.
                    System.Windows.Forms.Clipboard.SetImage(aTargetBitmap.Clone())
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Handles a tile's checkbox click, with bChecked as the new state. Checking focuses the
    ''' document. Unchecking with no checked documents left re-checks it if it has pages; with
    ''' others still checked, focus moves to the next checked document below, or else the nearest
    ''' above. Single-selection mode clears other tiles first.
    ''' </summary>
    Private Sub HandleMultiDokItem_DocumentSelectedViaMouseclick(strDocIdentifier As String, bChecked As Boolean)
        If m_bAutoFeedGUI = True And m_Twain_MultiDocumentTransfer = 0 Then
            For i As Integer = 0 To m_lstDocuments.Count - 1
                Dim oDocItem As MultiDokItem = m_lstDocuments(i)
                If oDocItem.DocumentIdentifier <> strDocIdentifier Then
                    If oDocItem.ListView1.Items.Count > 0 Then
                        For J As Integer = 0 To oDocItem.ListView1.Items.Count - 1
                            oDocItem.ListView1.Items(J).Selected = False
                        Next
                    End If
                    oDocItem.IsFocussed = False
                    oDocItem.CheckboxChecked = False
                End If
            Next
        End If

        ' Counted before any change in this method.
        Dim iSelectedDocCount As Integer = 0
        For i As Integer = 0 To m_lstDocuments.Count - 1
            If m_lstDocuments(i).CheckboxChecked = True Then
                iSelectedDocCount += 1
            End If
        Next

        Dim strNewFocusDocID As String = strDocIdentifier
        If bChecked = True Then
            UpdateDocFocus(strNewFocusDocID)
            RaiseEvent DocumentSelectionChanged(GetDocumentSelectionList())
        Else
            For i As Integer = 0 To m_lstDocuments.Count - 1
                If m_lstDocuments(i).DocumentIdentifier = strDocIdentifier Then
                    If iSelectedDocCount = 0 Then
                        If m_lstDocuments(i).ListView1.Items.Count > 0 Then
                            m_lstDocuments(i).CheckboxChecked = True
                        End If
                    Else
                        m_lstDocuments(i).IsFocussed = False
                        For J As Integer = 0 To m_lstDocuments(i).ListView1.Items.Count - 1
                            m_lstDocuments(i).ListView1.Items(J).Selected = False
                        Next

                        Dim bFound As Boolean = False
                        For J As Integer = i + 1 To m_lstDocuments.Count - 1
                            If m_lstDocuments(J).CheckboxChecked = True Then
                                m_lstDocuments(J).IsFocussed = True
                                strNewFocusDocID = m_lstDocuments(J).DocumentIdentifier
                                m_lstDocuments(J).ListView1.Focus()
                                m_lstDocuments(J).Focus()
                                bFound = True
                                Exit For
                            End If
                        Next
                        If bFound = False Then
                            For J As Integer = i - 1 To 0 Step -1
                                If m_lstDocuments(J).CheckboxChecked = True Then
                                    m_lstDocuments(J).IsFocussed = True
                                    strNewFocusDocID = m_lstDocuments(J).DocumentIdentifier
                                    m_lstDocuments(i).Focus()
                                    m_lstDocuments(J).ListView1.Focus()
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Else
                    ' Other tiles keep their check state and only lose page selection.
                    For J As Integer = 0 To m_lstDocuments(i).ListView1.Items.Count - 1
                        m_lstDocuments(i).ListView1.Items(J).Selected = False
                    Next
                End If
                m_lstDocuments(i).HideTextbox()
            Next

            UpdateDocFocus(strNewFocusDocID)
            RaiseEvent DocumentSelectionChanged(GetDocumentSelectionList())
        End If
    End Sub

    ''' <summary>
    ''' Follows page selection in a tile: refreshes an active viewer on that page, then reports the
    ''' page's gamma, saturation and border removal values; an empty page identifier reports zeros.
    ''' </summary>
    Private Sub HandleMultiDokItem_PageSelectionChanged(strDocIdentifier As String, aPageInfo As PageInformation)
        If m_bViewerActive = True Then
            m_clsSceyeDocViewer.RefreshCurrentPageView(aPageInfo.strPageIdentifier)
        End If

        Dim iCurrentBorderRemoval As Integer = 0
        Dim iCurrentGammaCorrection As Integer = 0
        Dim iCurrentSaturation As Integer = 0
        If aPageInfo.strPageIdentifier.Length > 0 Then
            iCurrentBorderRemoval = BorderRemovalGet(aPageInfo.strPageIdentifier)
            iCurrentGammaCorrection = GammaCorrectionGet(aPageInfo.strPageIdentifier)
            iCurrentSaturation = SaturationGet(aPageInfo.strPageIdentifier)
        End If

        RaiseEvent PageSelectionChanged(iCurrentGammaCorrection, iCurrentSaturation, iCurrentBorderRemoval)
    End Sub

    ''' <summary>
    ''' Estimates raw image bytes for archive documents, all or only checked ones. A page with bit
    ''' depth value 1 counts three bytes per pixel, any other value one byte. Example: a 2000 x 3000
    ''' page adds 18,000,000 with bit depth 1, otherwise 6,000,000.
    ''' </summary>
    Public Function CalculateCurrentMultiDokTransferSize(ByVal bOnlyCountSelectedDocuments As Boolean) As UInt64
        Dim iDocCount As Integer = m_toolboxHelper.GetDocCount_Archive()
        Dim iTotalSize As UInt64 = 0
        Dim lstSelectedDocuments As List(Of String) = GetDocumentSelectionList()
        For i As Integer = 0 To iDocCount - 1
            Dim strDocumentIdentifier As String = ""
            m_toolboxHelper.GetDocumentName_Archive(i, strDocumentIdentifier)
            If bOnlyCountSelectedDocuments = True AndAlso lstSelectedDocuments.Contains(strDocumentIdentifier) = False Then 'ignore documents which haven't been selected
                Continue For
            End If

            Dim lstPageInfo As List(Of PageInformation) = m_toolboxHelper.GetPageIds_Archive(strDocumentIdentifier)
            For Each oPageInfo As PageInformation In lstPageInfo
                Dim iPixelWidth As Integer = 0, iPixelHeight As Integer = 0, iCMWidth As Integer = 0, iCMHeight As Integer = 0, iBitDepth As Integer = 0
                m_toolboxHelper.GetPageImageInfo2(oPageInfo.strPageIdentifier, "FULL", iPixelWidth, iPixelHeight, iCMWidth, iCMHeight, iBitDepth)
                If iBitDepth = 1 Then 'color image...
                    iTotalSize += iPixelWidth * iPixelHeight * 3
                Else
                    iTotalSize += iPixelWidth * iPixelHeight
                End If
            Next
        Next
        Return iTotalSize
    End Function


    ''' <summary>
    ''' Called by the tile where a drag starts; the page list is copied, so later changes to
    ''' alstPages do not alter the pending drop.
    ''' </summary>
    Private Sub HandleMultiDokItem_SetDragDropSourceDocument(ByVal strDocIdentifier As String, alstPages As List(Of PageInformation))
        m_strDragDropSourceDocument = strDocIdentifier
        m_lstDragDropSelectedPages.Clear()
        For Each oPageInfo As PageInformation In alstPages
            m_lstDragDropSelectedPages.Add(oPageInfo)
        Next
    End Sub

    ''' <summary>
    ''' Fills the caller's list in place instead of replacing it, so alstPages must be an existing
    ''' list on entry.
    ''' </summary>
    Private Sub HandleMultiDokItem_GetDragDropSourceDocument(ByRef strDocIdentifier As String, ByRef alstPages As List(Of PageInformation))
        strDocIdentifier = m_strDragDropSourceDocument
        alstPages.Clear()
        For Each oPageInfo As PageInformation In m_lstDragDropSelectedPages
            alstPages.Add(oPageInfo)
        Next
    End Sub

    ''' <summary>
    ''' Scrolls the document list twice by 32 pixels, 64 in all, per wheel event: negative
    ''' directions scroll down, positive up, clamped to 0 and the scroll maximum. Ignored while the
    ''' viewer is active. Example: value 100 with maximum 120 ends at 120.
    ''' </summary>
    Private Sub HandleMultiDokItem_MouseWheel(ByVal strDocIdentifier As String, iDirection As Integer)
        If m_bViewerActive = True Then
            Exit Sub
        End If

        If iDirection < 0 Then
            m_Panel.VerticalScroll.Value = Math.Min(m_Panel.VerticalScroll.Maximum, m_Panel.VerticalScroll.Value + 32)
            m_Panel.VerticalScroll.Value = Math.Min(m_Panel.VerticalScroll.Maximum, m_Panel.VerticalScroll.Value + 32)
        End If
        If iDirection > 0 Then
            m_Panel.VerticalScroll.Value = Math.Max(0, m_Panel.VerticalScroll.Value - 32)
            m_Panel.VerticalScroll.Value = Math.Max(0, m_Panel.VerticalScroll.Value - 32)
        End If
    End Sub

    ''' <summary>
    ''' Moves to the next document: every tile is cleared, the next one focused and checked, its
    ''' first page selected and the list scrolled to it. On the last document nothing happens.
    ''' </summary>
    Private Sub HandleMultiDokItem_ListviewKeyDown(strDocIdentifier As String)
        Dim iDocumentIndex As Integer = -1
        For i As Integer = 0 To m_lstDocuments.Count - 1
            If m_lstDocuments(i).DocumentIdentifier = strDocIdentifier Then
                iDocumentIndex = i
                Exit For
            End If
        Next
        If iDocumentIndex >= 0 And iDocumentIndex < m_lstDocuments.Count - 1 Then
            For i As Integer = 0 To m_lstDocuments.Count - 1
                m_lstDocuments(i).ListView1.SelectedItems.Clear()
                m_lstDocuments(i).CheckboxChecked = False
                m_lstDocuments(i).IsFocussed = False
            Next
            iDocumentIndex += 1
            Dim oItem As MultiDokItem = m_lstDocuments(iDocumentIndex)
            UpdateDocFocus(oItem.DocumentIdentifier, True)
            If oItem.ListView1.Items.Count > 0 Then
                oItem.ListView1.Focus()
                oItem.ListView1.SelectedItems.Clear()
                oItem.ListView1.Items(0).Selected = True
                oItem.ListView1.Items(0).Focused = True
            Else
                oItem.Focus()
            End If
            ScrollToItem(oItem.DocumentIdentifier)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of HandleMultiDokItem_ListviewKeyDown towards the previous document; on the first
    ''' document nothing happens.
    ''' </summary>
    Private Sub HandleMultiDokItem_ListviewKeyUp(strDocIdentifier As String)
        Dim iDocumentIndex As Integer = -1
        For i As Integer = 0 To m_lstDocuments.Count - 1
            If m_lstDocuments(i).DocumentIdentifier = strDocIdentifier Then
                iDocumentIndex = i
                Exit For
            End If
        Next
        If iDocumentIndex > 0 And iDocumentIndex <= m_lstDocuments.Count - 1 Then
            For i As Integer = 0 To m_lstDocuments.Count - 1
                m_lstDocuments(i).ListView1.SelectedItems.Clear()
                m_lstDocuments(i).CheckboxChecked = False
                m_lstDocuments(i).IsFocussed = False
            Next
            iDocumentIndex -= 1
            Dim oItem As MultiDokItem = m_lstDocuments(iDocumentIndex)
            UpdateDocFocus(oItem.DocumentIdentifier, True)
            If oItem.ListView1.Items.Count > 0 Then
                oItem.ListView1.Focus()
                oItem.ListView1.SelectedItems.Clear()
                oItem.ListView1.Items(0).Selected = True
                oItem.ListView1.Items(0).Focused = True
            Else
                oItem.Focus()
            End If
            ScrollToItem(oItem.DocumentIdentifier)
        End If
    End Sub

    ''' <summary>
    ''' Keeps one document without pages at the end. The first empty document found is deleted if it
    ''' is not last and the check repeats; with none, a new one is created and appended; when it is
    ''' last it is only focused if bHighlight is set. Returns 0 from the create and keep branches.
    ''' Example: [A(3 pages), B(0), C(2)] deletes B, then appends a new empty document.
    ''' </summary>
    Public Function CreateOrHighlightEmptyDocument(ByVal bHighlight As Boolean) As Integer
        Dim iResult As Integer = -1
        m_Panel.SuspendLayout()
        Dim strEmptyDocumentID As String = ""
        Dim iEmptyDocumentIndex As Integer = -1
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.ListView1.Items.Count = 0 Then
                strEmptyDocumentID = oItem.DocumentIdentifier
                iEmptyDocumentIndex = i
                Exit For
            End If
        Next

        ' Both tests are needed: -1, meaning no empty document, is also below Count - 1, and then
        ' the empty identifier sends control to the create branch.
        If iEmptyDocumentIndex < m_lstDocuments.Count - 1 And strEmptyDocumentID.Length > 0 Then
            ' DeleteDocuments itself calls this method again with highlighting, and the call here
            ' then checks the result once more.
            DeleteDocuments(False, strEmptyDocumentID, False, "", "")
            CreateOrHighlightEmptyDocument(bHighlight)
        ElseIf strEmptyDocumentID.Length = 0 Then
            'need to create an empty document
            Dim strNewDocumentName As String = m_clsLang.GetText("item_new_document_text", "new document")
            strEmptyDocumentID = m_toolboxHelper.CreateEmptyDocument(strNewDocumentName)
            If strEmptyDocumentID.Length > 0 Then
                Dim oNewDocItem As MultiDokItem = New MultiDokItem(m_MultiDokType, strEmptyDocumentID, strNewDocumentName, m_toolboxHelper, m_iDocumentListHeight, m_clsLang, m_EasyGUI)
                ConnectMultiDokItemEventsAndRefreshTranslation(oNewDocItem)
                ' Math.Max(0, Count) equals Count, so the new document is appended at the end.
                m_lstDocuments.Insert(Math.Max(0, m_lstDocuments.Count), oNewDocItem)
                FillView()
                If bHighlight = True Then
                    UpdateDocFocus(strEmptyDocumentID)
                    oNewDocItem.Focus()
                End If
                iResult = 0
            End If
        ElseIf strEmptyDocumentID.Length > 0 Then
            'do not delete this document, as there are other documents available
            If bHighlight = True Then
                UpdateDocFocus(strEmptyDocumentID)
                If iEmptyDocumentIndex >= 0 Then m_lstDocuments(iEmptyDocumentIndex).Focus()
            End If
            iResult = 0
        End If
        m_Panel.ResumeLayout()
        Return iResult
    End Function

    ''' <summary>
    ''' Disables every tile; EnableAllElements reverses it. Both return 0.
    ''' </summary>
    Public Function DisableAllElements() As Integer
        For Each oItem As MultiDokItem In m_lstDocuments
            oItem.Enabled = False
        Next
        Return 0
    End Function

    Public Function EnableAllElements() As Integer
        For Each oItem As MultiDokItem In m_lstDocuments
            oItem.Enabled = True
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Returns the original file extension, dot included, of a document whose first page was
    ''' imported from a file, otherwise an empty string. The detail string is decoded according to
    ''' the UseBase64 setting before the IMPORT prefix is checked.
    ''' </summary>
    Public Function GetImportExtension(ByVal strDocIdentifier As String) As String
        Dim strExtension As String = ""
        Dim lstPages As List(Of PageInformation) = m_toolboxHelper.GetPageIds_Archive(strDocIdentifier)
        If lstPages.Count > 0 Then
            Dim strPageIdentifier As String = lstPages(0).strPageIdentifier
            strExtension = m_toolboxHelper.GetPageDetailString(MultiDokType.Archive, 1, strPageIdentifier)
            strExtension = modGlobals.DeSerializeFromBase64(strExtension, GetSetting("UseBase64", "0"))
            If strExtension.StartsWith("IMPORT") Then
                ' Takes everything from the last dot, including the dot. For example,
                ' "page.tif" gives ".tif".
                strExtension = strExtension.Substring(strExtension.LastIndexOf("."))
            Else
                strExtension = ""
            End If
        End If
        Return strExtension
    End Function


    ''' <summary>
    ''' Page count of the focused document, or -1 without one. One or two list items whose first
    ''' image key starts with dummy are previews added by AddPrescanImageToCurrentDocument and count
    ''' as 0. The focused document's identifier is written into strDocIdentifier, which stays
    ''' unchanged when no tile is focused.
    ''' </summary>
    Public Function GetPageCountOfCurrentDocument(ByRef strDocIdentifier As String) As Integer
        Dim iCount As Integer = -1
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.IsFocussed = True Then
                If oItem.ListView1.Items.Count = 1 Or oItem.ListView1.Items.Count = 2 Then
                    If oItem.ListView1.Items(0).ImageKey.StartsWith("dummy") = True Then
                        iCount = 0
                    Else
                        iCount = oItem.ListView1.Items.Count
                    End If
                Else
                    iCount = oItem.ListView1.Items.Count
                End If
                strDocIdentifier = oItem.DocumentIdentifier
                Exit For
            End If
        Next
        Return iCount
    End Function

    ''' <summary>
    ''' Exports one checked document to strTargetFolder\DocumentName and returns the ToolboxHelper
    ''' result; an unchecked document, or one without a tile, returns -1 without exporting.
    ''' </summary>
    Public Function ExportSingleDocumentAsync(ByVal strDocIdentifier As String, ByVal strTargetFolder As String, ByVal eExportFormat As ExportFormat, ByVal strOCRLanguage As String) As Integer
        Dim iResult As Integer = -1
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.DocumentIdentifier = strDocIdentifier Then
                Dim strFullTargetFilename As String = strTargetFolder & "\" & oItem.DocumentName
                If oItem.CheckboxChecked = False Then
                    Exit For
                End If
                m_toolboxHelper.SetOCRLanguage(strOCRLanguage)
                SyncLock m_objExportProgressLock
                    If m_lstIgnoreExportProgress.Contains(oItem.DocumentIdentifier) Then
                        m_lstIgnoreExportProgress.Remove(oItem.DocumentIdentifier)
                    End If
                End SyncLock

                ' With ForceOverwrite on (default "1"), 100 is added to the format once, so PDF
                ' (1) becomes 101; the < ForceOverwrite test prevents adding it twice.
                If m_toolboxHelper.GetSetting("ForceOverwrite", "1") = "1" And eExportFormat < ExportFormat.ForceOverwrite Then
                    eExportFormat += ExportFormat.ForceOverwrite
                End If
                iResult = m_toolboxHelper.ExportDocument(oItem.DocumentIdentifier, strFullTargetFilename, eExportFormat)
                Exit For
            End If
        Next
        Return iResult
    End Function

    ''' <summary>
    ''' Shows the check state of each tile in a message box, one line such as "0: True" per tile.
    ''' </summary>
    Public Sub OutputDocumentSelection()
        Dim strDebugText As String = ""
        For i As Integer = 0 To m_lstDocuments.Count - 1
            strDebugText &= i & ": " & m_lstDocuments(i).CheckboxChecked.ToString() & ControlChars.NewLine
        Next
        MsgBox(strDebugText)
    End Sub

    ''' <summary>
    ''' Copies the user's compression settings into the export settings, using the colour value for
    ''' PDF too; calling it restores the user values after fixed values were set, as Print does.
    ''' </summary>
    Public Sub SetCompressionOptionForExport()
        Dim strUserColorCompression As String = m_toolboxHelper.GetSetting("ColorCompression", "JPG7")
        Dim strUserGreyCompression As String = m_toolboxHelper.GetSetting("GreyscaleCompression", "JPG7")
        Dim strUserBWCompression As String = m_toolboxHelper.GetSetting("BlackWhiteCompression", "FAXG4")
        SetCompressionOptionForExport(strUserColorCompression, strUserColorCompression, strUserGreyCompression, strUserBWCompression)
    End Sub

    ''' <summary>
    ''' Writes four global export settings in ToolboxHelper; they stay in effect for all later
    ''' exports until written again.
    ''' </summary>
    Public Sub SetCompressionOptionForExport(ByVal strPDFCompression As String, ByVal strColorCompression As String, ByVal strGreyscaleCompression As String, ByVal strBWCompression As String)
        m_toolboxHelper.SetGlobalSetting("Workspace|ExportPDF|Compression", strPDFCompression)
        m_toolboxHelper.SetGlobalSetting("Workspace|Export|Compression|Color", strColorCompression)
        m_toolboxHelper.SetGlobalSetting("Workspace|Export|Compression|Greyscale", strGreyscaleCompression)
        m_toolboxHelper.SetGlobalSetting("Workspace|Export|Compression|BW", strBWCompression)
    End Sub

    ''' <summary>
    ''' Exports documents as numbered TIF files 0000, 0001, ... into strTargetFolder and blocks
    ''' until all are reported finished. Checked documents with pages are exported, or every
    ''' document with pages when none is checked. Returns 0 once IsExportFinished returns.
    ''' </summary>
    Public Function ExportDocumentsSync_Twain(ByVal strTargetFolder As String) As Integer
        Dim iResult As Integer = -1
        Dim lstExportedDocuments As List(Of String) = New List(Of String)
        Dim bExportAll As Boolean = False
        If GetDocumentSelectionList.Count = 0 Then
            bExportAll = True
        End If
        Dim iNumberedFilename As Integer = 0
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            Dim bExportItem As Boolean = False
            If bExportAll = True Then
                If oItem.ListView1.Items.Count > 0 Then
                    bExportItem = True
                End If
            Else
                If oItem.ListView1.Items.Count > 0 And oItem.CheckboxChecked = True Then
                    bExportItem = True
                End If
            End If
            If bExportItem = True Then
                ' {0:0000} pads to four digits: the third exported document becomes 0002.
                Dim strTargetFilename As String = strTargetFolder & "\" & String.Format("{0:0000}", iNumberedFilename)
                iNumberedFilename += 1
                m_toolboxHelper.SetOCRLanguage("")
                SyncLock m_objExportProgressLock
                    If m_lstIgnoreExportProgress.Contains(oItem.DocumentIdentifier) Then
                        m_lstIgnoreExportProgress.Remove(oItem.DocumentIdentifier)
                    End If
                End SyncLock
                iResult = m_toolboxHelper.ExportDocument(oItem.DocumentIdentifier, strTargetFilename, ExportFormat.TIF)
                lstExportedDocuments.Add(oItem.DocumentIdentifier)
            End If
        Next

        'wait for export to appear in queue
        For i As Integer = 0 To 10
            ' Each round processes window messages, so UI events can run and change the tiles
            ' during the wait.
            Application.DoEvents()
            Thread.Sleep(100)
        Next

        'wait for the export to end
        If IsExportFinished(lstExportedDocuments) = True Then
            iResult = 0
        End If

        For i As Integer = 0 To 5
            Application.DoEvents()
            Thread.Sleep(20)
        Next
        Return iResult
    End Function

    ''' <summary>
    ''' Exports one document as JPG files with the base name Print into strTargetFolder and blocks
    ''' until finished; Print then collects them with the pattern Print*.jpg.
    ''' </summary>
    Public Function ExportDocumentSync_Print(ByVal strDocIdentifier As String, ByVal strTargetFolder As String) As Integer
        Dim iResult As Integer = -1
        Dim lstExportedDocuments As List(Of String) = New List(Of String)

        m_toolboxHelper.SetOCRLanguage("")
        SyncLock m_objExportProgressLock
            If m_lstIgnoreExportProgress.Contains(strDocIdentifier) Then
                m_lstIgnoreExportProgress.Remove(strDocIdentifier)
            End If
        End SyncLock
        Dim strTargetFilename As String = strTargetFolder & "\" & "Print"
        iResult = m_toolboxHelper.ExportDocument(strDocIdentifier, strTargetFilename, ExportFormat.JPG)
        lstExportedDocuments.Add(strDocIdentifier)

        'wait for the export to end
        If IsExportFinished(lstExportedDocuments) = True Then
            iResult = 0
        End If
        Return iResult
    End Function

    ''' <summary>
    ''' Exports checked documents with pages for mail, as PDF or TIF depending on
    ''' MailAttachmentFileFormat, and blocks until finished. Only iExportMode 0 selects documents.
    ''' Each exported identifier is appended to aListOfExportedDocuments, and IsExportFinished waits
    ''' on the whole list, entries the caller put there included.
    ''' </summary>
    Public Function ExportDocumentsSync_Mail(ByVal iExportMode As Integer, ByVal strTargetFolder As String, ByRef aListOfExportedDocuments As List(Of String)) As Integer
        Dim iResult As Integer = -1
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.ListView1.Items.Count > 0 Then
                Dim bExportItem As Boolean = False
                Dim bLastDocument As Boolean = False
                If iExportMode = 0 AndAlso oItem.CheckboxChecked = True Then
                    bExportItem = True
                End If
                If bExportItem = True Then
                    Dim strTargetFilename As String = strTargetFolder & "\" & oItem.DocumentName

                    m_toolboxHelper.SetOCRLanguage("")

                    ' PDF compression is set globally to JPG8 and stays so for later exports until
                    ' written again.
                    m_toolboxHelper.SetGlobalSetting("Workspace|ExportPDF|Compression", "JPG8")

                    SyncLock m_objExportProgressLock
                        If m_lstIgnoreExportProgress.Contains(oItem.DocumentIdentifier) Then
                            m_lstIgnoreExportProgress.Remove(oItem.DocumentIdentifier)
                        End If
                    End SyncLock

                    Dim strMailAttachmentFileFormat As String = m_toolboxHelper.GetSetting("MailAttachmentFileFormat", "0")
                    ' Setting values 0 and 2 give PDF, any other value TIF.
                    If strMailAttachmentFileFormat = "0" Or strMailAttachmentFileFormat = "2" Then
                        iResult = m_toolboxHelper.ExportDocument(oItem.DocumentIdentifier, strTargetFilename, ExportFormat.PDF)
                    Else
                        iResult = m_toolboxHelper.ExportDocument(oItem.DocumentIdentifier, strTargetFilename, ExportFormat.TIF)
                    End If

                    aListOfExportedDocuments.Add(oItem.DocumentIdentifier)
                End If
                If bLastDocument = True Then
                    Exit For
                End If
            End If
        Next

        'wait for the export to end
        If IsExportFinished(aListOfExportedDocuments) = True Then
            iResult = 0
        End If
        Return iResult
    End Function

    ''' <summary>
    ''' Polls GetExportProgress every 200 ms with message processing until each listed document has
    ''' an entry with iResult &lt;= 0 or iPageCount = 0. It works on a copy, so the caller's list is
    ''' unchanged. There is no time limit: a document that never appears in GetExportProgress, such
    ''' as one on m_lstIgnoreExportProgress, keeps it waiting. Returns True when done.
    ''' </summary>
    Private Function IsExportFinished(aListOfExportDocuments As List(Of String)) As Boolean
        Dim bResult As Boolean = False

        Dim bContinueWaiting As Boolean = True
        Dim lstOfWatchedDocuments As List(Of String) = New List(Of String)
        For Each strDocID As String In aListOfExportDocuments
            lstOfWatchedDocuments.Add(strDocID)
        Next
        While bContinueWaiting = True
            Dim lstProgress As List(Of ExportProgress) = GetExportProgress()
            For Each oExportProgress In lstProgress
                If oExportProgress.iResult <= 0 Or oExportProgress.iPageCount = 0 Then 'PageCount = 0 indicates that a document couldn't be read, i.e. password-protected PDF
                    If lstOfWatchedDocuments.Contains(oExportProgress.strDocIdentifier) = True Then
                        lstOfWatchedDocuments.Remove(oExportProgress.strDocIdentifier)
                    End If
                End If
            Next

            If lstOfWatchedDocuments.Count = 0 Then
                bContinueWaiting = False
                bResult = True
            Else
                Application.DoEvents()
                Thread.Sleep(200)
            End If
        End While
        Return bResult
    End Function

    ''' <summary>
    ''' Empties the store's progress list and the ignore list together under the lock.
    ''' </summary>
    Public Sub ClearExportProgressList()
        SyncLock m_objExportProgressLock
            m_toolboxHelper.ClearExportProgress()
            m_lstIgnoreExportProgress.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Exports each listed document that has a tile; a single document is saved under
    ''' strDocumentName, several under their own names. The check state is not consulted. Returns
    ''' the result of the last export started, or -1 when none started.
    ''' </summary>
    Public Function ExportSelectedDocumentsAsync(ByVal strTargetFolder As String, ByVal eExportFormat As ExportFormat, ByVal strOCRLanguage As String, ByVal alstDocumentIdentifiers As List(Of String), ByVal strDocumentName As String) As Integer
        Dim iResult As Integer = -1
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            Dim strFullTargetFilename As String = ""
            If alstDocumentIdentifiers.Contains(oItem.DocumentIdentifier) = True Then
                If alstDocumentIdentifiers.Count = 1 Then
                    strFullTargetFilename = strTargetFolder & "\" & strDocumentName
                Else
                    strFullTargetFilename = strTargetFolder & "\" & oItem.DocumentName
                End If
                m_toolboxHelper.SetOCRLanguage(strOCRLanguage)

                SyncLock m_objExportProgressLock
                    If m_lstIgnoreExportProgress.Contains(oItem.DocumentIdentifier) Then
                        m_lstIgnoreExportProgress.Remove(oItem.DocumentIdentifier)
                    End If
                End SyncLock

                If m_toolboxHelper.GetSetting("ForceOverwrite", "1") = "1" And eExportFormat < ExportFormat.ForceOverwrite Then
                    eExportFormat += ExportFormat.ForceOverwrite
                End If


                iResult = m_toolboxHelper.ExportDocument(oItem.DocumentIdentifier, strFullTargetFilename, eExportFormat)
            End If
        Next
        Return iResult
    End Function


    ''' <summary>
    ''' Builds the export path from the favourite's naming scheme; without favourite data or scheme
    ''' it is folder\DocumentName. $(name) takes the document name, $(counter) an in-memory counter
    ''' per favourite, $(timestamp) GetTimestamp, $(persistcounter) a host value, and the result is
    ''' put under strTargetFolder. Example: "$(name)_$(counter)" for "Scan" gives Scan_000001, then
    ''' Scan_000002.
    ''' </summary>
    Private Function GetTargetFilenameFromFavData(ByRef aItem As MultiDokItem, ByVal strTargetFolder As String, ByRef aFavData As FavData) As String
        Dim strFilename As String = ""
        If aFavData Is Nothing = True Then
            strFilename = strTargetFolder & "\" & aItem.DocumentName
        Else
            If aFavData.NamingScheme.Length = 0 Then
                strFilename = strTargetFolder & "\" & aItem.DocumentName
            Else
                ' A scheme without $(name) is used as it stands, so documents share one base name
                ' unless a counter or timestamp makes them differ.
                If aFavData.NamingScheme.Contains("$(name)") = True Then
                    strFilename = aFavData.NamingScheme.Replace("$(name)", aItem.DocumentName)
                Else
                    strFilename = aFavData.NamingScheme
                End If
                If strFilename.Contains("$(counter)") = True Then
                    Dim iFavMultiToolCounter As Integer = 0
                    SyncLock m_lckFavouriteCounter
                        ' A favourite's first use starts at 1; read and increment happen under one
                        ' lock.
                        If m_dictFavouriteCounter.ContainsKey(aFavData.InternalIdentifier) = False Then
                            m_dictFavouriteCounter.Add(aFavData.InternalIdentifier, 1)
                        End If
                        iFavMultiToolCounter = m_dictFavouriteCounter(aFavData.InternalIdentifier)
                        m_dictFavouriteCounter(aFavData.InternalIdentifier) = iFavMultiToolCounter + 1
                    End SyncLock

                    strFilename = strFilename.Replace("$(counter)", String.Format("{0:000000}", iFavMultiToolCounter))
                End If

                If strFilename.Contains("$(timestamp)") = True Then
                    Dim strTimestamp As String = GetTimestamp()
                    strFilename = strFilename.Replace("$(timestamp)", strTimestamp)
                End If

                If strFilename.Contains("$(persistcounter)") = True Then
                    Dim iFavMultiToolCounter As Integer = 0
                    'read and increment it with the help of the host
                    RaiseEvent QueryPersistentCounterAndIncrement(aFavData.InternalIdentifier, iFavMultiToolCounter)
                    ' Six-digit padding as for $(counter); with no handler the value is 0, giving
                    ' 000000.
                    strFilename = strFilename.Replace("$(persistcounter)", String.Format("{0:000000}", iFavMultiToolCounter))
                End If
                strFilename = strTargetFolder & "\" & strFilename
            End If
        End If
        Return strFilename
    End Function

    ''' <summary>
    ''' Exports all checked documents, or every document with pages when none is checked. A
    ''' document's target folder is the import folder stored by AddFileSync, unless
    ''' bUseFavDataPathInsteadOfStoredPath is set or nothing was stored. Returns the result of the
    ''' last export started, -1 when none started.
    ''' </summary>
    Public Function ExportDocumentsAsync(ByVal strTargetFolder As String, ByVal eExportFormat As ExportFormat, ByVal strOCRLanguage As String, ByRef aFavData As FavData, ByVal bUseFavDataPathInsteadOfStoredPath As Boolean) As Integer
        Dim iResult As Integer = -1

        Dim bNoCheckedDocuments As Boolean = True
        For i As Integer = 0 To m_lstDocuments.Count - 1
            If m_lstDocuments(i).CheckboxChecked = True Then
                bNoCheckedDocuments = False
                Exit For
            End If
        Next

        ' The checked branch needs no page test because only documents with pages can be checked.
        If bNoCheckedDocuments = False Then
            For i As Integer = 0 To m_lstDocuments.Count - 1
                Dim oItem As MultiDokItem = m_lstDocuments(i)
                Dim strDocumentIdentifier As String = oItem.DocumentIdentifier
                Dim strTargetFolderForDoc As String = strTargetFolder
                If bUseFavDataPathInsteadOfStoredPath = False Then
                    Dim strStoredPath As String = m_toolboxHelper.LoadImportPathFromDocumentDetails(strDocumentIdentifier)
                    If strStoredPath.Length > 0 Then
                        strTargetFolderForDoc = strStoredPath
                    End If
                End If
                If oItem.CheckboxChecked = True Then
                    m_toolboxHelper.SetOCRLanguage(strOCRLanguage)
                    SyncLock m_objExportProgressLock
                        If m_lstIgnoreExportProgress.Contains(oItem.DocumentIdentifier) Then
                            m_lstIgnoreExportProgress.Remove(oItem.DocumentIdentifier)
                        End If
                    End SyncLock

                    ' eExportFormat is changed in place, so from the second document on the test
                    ' fails and the offset is not added again.
                    If m_toolboxHelper.GetSetting("ForceOverwrite", "1") = "1" And eExportFormat < ExportFormat.ForceOverwrite Then
                        eExportFormat += ExportFormat.ForceOverwrite
                    End If

                    Dim strTargetFilename As String = GetTargetFilenameFromFavData(oItem, strTargetFolderForDoc, aFavData)

                    iResult = m_toolboxHelper.ExportDocument(oItem.DocumentIdentifier, strTargetFilename, eExportFormat)
                End If
            Next
        Else

            For i As Integer = 0 To m_lstDocuments.Count - 1
                Dim oItem As MultiDokItem = m_lstDocuments(i)
                Dim strDocumentIdentifier As String = oItem.DocumentIdentifier
                Dim strTargetFolderForDoc As String = strTargetFolder
                If bUseFavDataPathInsteadOfStoredPath = False Then
                    Dim strStoredPath As String = m_toolboxHelper.LoadImportPathFromDocumentDetails(strDocumentIdentifier)
                    If strStoredPath.Length > 0 Then
                        strTargetFolderForDoc = strStoredPath
                    End If
                End If
                If oItem.ListView1.Items.Count > 0 Then
                    Dim strTargetFilename As String = GetTargetFilenameFromFavData(oItem, strTargetFolderForDoc, aFavData)
                    m_toolboxHelper.SetOCRLanguage(strOCRLanguage)
                    SyncLock m_objExportProgressLock
                        If m_lstIgnoreExportProgress.Contains(oItem.DocumentIdentifier) Then
                            m_lstIgnoreExportProgress.Remove(oItem.DocumentIdentifier)
                        End If
                    End SyncLock

                    If m_toolboxHelper.GetSetting("ForceOverwrite", "1") = "1" And eExportFormat < ExportFormat.ForceOverwrite Then
                        eExportFormat += ExportFormat.ForceOverwrite
                    End If

                    iResult = m_toolboxHelper.ExportDocument(oItem.DocumentIdentifier, strTargetFilename, eExportFormat)
                End If
            Next
        End If

        Return iResult
    End Function

    ''' <summary>
    ''' Returns the store's progress entries except those of documents on m_lstIgnoreExportProgress,
    ''' filtered under the same lock the export methods and ClearExportProgressList use for that
    ''' list.
    ''' </summary>
    Public Function GetExportProgress() As List(Of ExportProgress)
        Dim lstVisibleProgress As List(Of ExportProgress) = New List(Of ExportProgress)
        SyncLock m_objExportProgressLock
            Dim lstAllProgress As List(Of ExportProgress) = m_toolboxHelper.GetExportProgress()
            For Each oExportProgress As ExportProgress In lstAllProgress
                If m_lstIgnoreExportProgress.Contains(oExportProgress.strDocIdentifier) = False Then
                    lstVisibleProgress.Add(oExportProgress)
                End If
            Next
        End SyncLock

        Return lstVisibleProgress
    End Function

    ''' <summary>
    ''' Sums the list items of all or only checked tiles; scan preview items are counted like pages.
    ''' </summary>
    Public Function GetTotalDocumentPageCount(ByVal bOnlyCheckedDocuments As Boolean) As Integer
        Dim iTotalPageCount As Integer = 0
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If bOnlyCheckedDocuments = False Then
                iTotalPageCount += oItem.ListView1.Items.Count
            Else
                If oItem.CheckboxChecked = True Then
                    iTotalPageCount += oItem.ListView1.Items.Count
                End If
            End If
        Next
        Return iTotalPageCount
    End Function

    ''' <summary>
    ''' Handles a document after its export according to MoveToTrashboxOnExport: 0 moves it to the
    ''' trash with the export folder as path, 1 deletes it, any other value keeps and focuses it.
    ''' Each identifier is processed once; repeats return -1. An active viewer is closed first.
    ''' </summary>
    Public Function RemoveExportedDocument(ByVal strDocIdentifier As String, ByVal strExportedFilename As String, ByRef aOptions As clsOptions) As Integer
        Dim iResult As Integer = -1

        If m_lstAlreadyExportedDocuments.Contains(strDocIdentifier) = True Then
            Return iResult
        End If
        m_lstAlreadyExportedDocuments.Add(strDocIdentifier)

        If m_bViewerActive = True Then
            CloseDocViewer(True)
        End If

        For i As Integer = m_lstDocuments.Count - 1 To 0 Step -1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.DocumentIdentifier = strDocIdentifier Then
                If aOptions.MoveToTrashboxOnExport = 0 Then
                    ' Only the folder of the exported file is passed on.
                    Dim strExportedPath As String = IO.Path.GetDirectoryName(strExportedFilename)
                    Dim strReason As String = m_clsLang.GetText("docs_delete_reason_export", "Exported")
                    If m_toolboxHelper.MoveToTrash(oItem.DocumentIdentifier, strReason, strExportedPath) >= 0 Then
                        m_lstDocuments.Remove(oItem)
                        oItem.Dispose()
                        FillView()
                        CreateOrHighlightEmptyDocument(True)
                        iResult = 0
                        Exit For
                    End If
                ElseIf aOptions.MoveToTrashboxOnExport = 1 Then
                    If m_toolboxHelper.DeleteDocument(oItem.DocumentIdentifier) >= 0 Then
                        m_lstDocuments.Remove(oItem)
                        oItem.Dispose()
                        FillView()
                        CreateOrHighlightEmptyDocument(True)
                        iResult = 0
                        Exit For
                    End If
                Else
                    CreateOrHighlightEmptyDocument(False)
                    UpdateDocFocus(oItem.DocumentIdentifier, True)
                    iResult = 0
                    Exit For
                End If
            End If
        Next
        Return iResult
    End Function

    ''' <summary>
    ''' Passes a new language object to every tile.
    ''' </summary>
    Public Sub UpdateTranslation(ByRef LngObj As Telratro.ClsLanguage)
        For i As Integer = 0 To m_lstDocuments.Count - 1
            m_lstDocuments(i).UpdateTranslation(LngObj)
        Next
    End Sub

    ''' <summary>
    ''' Checks every document with pages; in single-selection mode it does nothing. Raises no
    ''' DocumentSelectionChanged.
    ''' </summary>
    Public Sub SelectAllDocuments()
        If m_bAutoFeedGUI = True And m_Twain_MultiDocumentTransfer = 0 Then
            Exit Sub
        End If

        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.ListView1.Items.Count > 0 Then
                oItem.CheckboxChecked = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' With at most one checked document, merges the focused document into the one above it and
    ''' selects the last page; with several checked, merges them into the topmost checked one. A
    ''' focused first document, or no focused one, shows an error.
    ''' </summary>
    Public Sub MergeCurrentDocumentWithPreviousDocument()
        Dim strDocIdentiferToMergeTo As String = ""
        Dim strDocIdentifierToMergeFrom As String = ""

        If GetDocumentSelectionList.Count <= 1 Then
            For i As Integer = 0 To m_lstDocuments.Count - 1
                Dim oItemBefore As MultiDokItem = Nothing
                If i > 0 Then
                    oItemBefore = m_lstDocuments(i - 1)
                End If
                Dim oItem As MultiDokItem = m_lstDocuments(i)
                If oItem.IsFocussed = True Then
                    If oItemBefore Is Nothing = False Then
                        strDocIdentiferToMergeTo = oItemBefore.DocumentIdentifier
                    End If
                    strDocIdentifierToMergeFrom = oItem.DocumentIdentifier
                    Exit For
                End If
            Next

            If strDocIdentiferToMergeTo.Length > 0 And strDocIdentifierToMergeFrom.Length > 0 Then
                Dim lstDocumentsToMerge As List(Of String) = New List(Of String)
                lstDocumentsToMerge.Add(strDocIdentiferToMergeTo)
                lstDocumentsToMerge.Add(strDocIdentifierToMergeFrom)
                MergeDocuments(lstDocumentsToMerge, True)
            Else
                Dim strNotSupportedText As String = m_clsLang.GetText("docs_merge_with_previous_not_supported_text", "Operation not supported")
                Dim strNotSupportedTitle As String = m_clsLang.GetText("docs_merge_with_previous_not_supported_title", "Error")
                MsgBox(strNotSupportedText, MsgBoxStyle.Exclamation, strNotSupportedTitle)
            End If
        Else
            MergeDocuments(GetDocumentSelectionList(), False)
        End If
    End Sub

    ''' <summary>
    ''' Stores a barcode result on the last page of the document; nothing happens for a document
    ''' without a tile or pages, or a last item without a tag.
    ''' </summary>
    Public Function SetBarcodeResultToLastPageOfDocument(ByVal strDocID As String, ByVal strBarcodeResult As String) As Integer
        Dim iResult As Integer = -1

        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.DocumentIdentifier = strDocID Then
                If oItem.ListView1.Items.Count <= 0 Then
                    Exit For
                End If
                Dim oListviewItem As ListViewItem = oItem.ListView1.Items(oItem.ListView1.Items.Count - 1)
                If oListviewItem.Tag Is Nothing Then
                    Exit For
                End If
                Dim oPageInfo As PageInformation = CType(oListviewItem.Tag, PageInformation)
                m_toolboxHelper.SetBarcodeResult(oPageInfo.strPageIdentifier, strBarcodeResult)
                Exit For
            End If
        Next

        Return iResult
    End Function

    ''' <summary>
    ''' Same lookup as SetBarcodeResultToLastPageOfDocument, storing brightness information instead.
    ''' </summary>
    Public Function SetBrightnessInformationToLastPageOfDocument(ByVal strDocID As String, ByVal strBrightnessInformation As String) As Integer
        Dim iResult As Integer = -1
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.DocumentIdentifier = strDocID Then
                If oItem.ListView1.Items.Count <= 0 Then
                    Exit For
                End If
                Dim oListviewItem As ListViewItem = oItem.ListView1.Items(oItem.ListView1.Items.Count - 1)
                If oListviewItem.Tag Is Nothing Then
                    Exit For
                End If
                Dim oPageInfo As PageInformation = CType(oListviewItem.Tag, PageInformation)
                m_toolboxHelper.SetBrightnessInformation(oPageInfo.strPageIdentifier, strBrightnessInformation)
                Exit For
            End If
        Next
        Return iResult
    End Function

    ''' <summary>
    ''' Remembers the focused tile for IncrementScanProgress; the loop runs from the end, so with
    ''' several flagged it takes the lowest. Without a focused tile the previous value stays.
    ''' </summary>
    Public Sub ShowProgressInformation()
        For i As Integer = m_lstDocuments.Count - 1 To 0 Step -1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.IsFocussed = True Then
                m_LastSelectedItem = oItem
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends a scan from shared memory to the focused document, renames it when strDocumentName
    ''' is given, rebuilds the tile, scrolls to it and selects the new last page; an active viewer
    ''' receives the page as well. ScanProgress is raised between steps. Returns the ToolboxHelper
    ''' result, or -1 without a focused document.
    ''' </summary>
    Public Function AppendScanToDocument_SharedMemory(ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal iColormode As Integer, ByVal iResolution As Integer, ByRef aOptions As clsOptions, ByVal strDocumentName As String) As Integer
        Dim iResult As Integer = -1
        RaiseEvent ScanProgress()

        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.IsFocussed = True Then
                RaiseEvent ScanProgress()
                iResult = m_toolboxHelper.AppendScanToDocument_SharedMemory(oItem.DocumentIdentifier, oItem.DocumentName, iWidth, iHeight, iColormode, iResolution, aOptions)
                If strDocumentName.Length > 0 Then
                    m_toolboxHelper.RenameDocument(oItem.DocumentIdentifier, strDocumentName)
                    oItem.FullRefresh(oItem.DocumentIdentifier, strDocumentName, m_toolboxHelper, m_iDocumentListHeight, True)
                    oItem.UpdateInfoLabel("")
                End If
                RaiseEvent ScanProgress()
                oItem.FullRefresh(oItem.DocumentIdentifier, oItem.DocumentName, m_toolboxHelper, m_iDocumentListHeight, True)
                oItem.UpdateInfoLabel("")
                ScrollToItem(oItem.DocumentIdentifier)
                RaiseEvent ScanProgress()
                oItem.ListView1.Focus()
                If oItem.ListView1.Items.Count > 0 Then
                    oItem.ListView1.Items(oItem.ListView1.Items.Count - 1).EnsureVisible()
                    oItem.ListView1.Items(oItem.ListView1.Items.Count - 1).Selected = True
                    oItem.ListView1.Items(oItem.ListView1.Items.Count - 1).Focused = True

                    Dim oPageInfo As PageInformation = oItem.ListView1.SelectedItems(0).Tag
                    If m_bViewerActive = True Then
                        m_clsSceyeDocViewer.AppendItem(oPageInfo.strPageIdentifier)
                        m_clsSceyeDocViewer.RefreshCurrentPageView(oPageInfo.strPageIdentifier)
                    End If
                End If
                RaiseEvent ScanProgress()
                Exit For
            End If
        Next
        Return iResult
    End Function

    Public Function GetSetting(ByVal strSettingPath As String, ByVal strDefaultValue As String) As String
        Return m_toolboxHelper.GetSetting(strSettingPath, strDefaultValue)
    End Function

    Public Function SetSetting(ByVal strSettingPath As String, ByVal strSettingValue As String) As Integer
        Return m_toolboxHelper.SetSetting(strSettingPath, strSettingValue)
    End Function

    ''' <summary>
    ''' Tile count, which includes the empty document at the end.
    ''' </summary>
    Public Function GetDocCount() As Integer
        Return m_lstDocuments.Count
    End Function

    ''' <summary>
    ''' iPageIndex is declared as String, so the Integer callers pass is converted to text and back
    ''' with CInt. Positive deltas rotate left and negative right, as in Handler_Viewer_PageCommand.
    ''' </summary>
    Public Function RotatePage(strDocIdentifier As String, ByVal iPageIndex As String, ByVal strPageIdentifier As String, iRotationAngleDelta As Integer) As Integer
        Return m_toolboxHelper.SetRotation(strDocIdentifier, CInt(iPageIndex), strPageIdentifier, iRotationAngleDelta)
    End Function

    ''' <summary>
    ''' The Inc, Dec and Reset wrappers declare no return type, so they return Object holding the
    ''' value.
    ''' </summary>
    Public Function BorderRemovalInc(ByVal strPageIdentifier As String)
        Return CInt(m_toolboxHelper.BorderRemovalInc(strPageIdentifier))
    End Function

    Public Function BorderRemovalDec(ByVal strPageIdentifier As String)
        Return CInt(m_toolboxHelper.BorderRemovalDec(strPageIdentifier))
    End Function

    Public Function SaturationInc(ByVal strPageIdentifier As String)
        Return CInt(m_toolboxHelper.SaturationInc(strPageIdentifier))
    End Function

    Public Function SaturationDec(ByVal strPageIdentifier As String)
        Return CInt(m_toolboxHelper.SaturationDec(strPageIdentifier))
    End Function

    ''' <summary>
    ''' Getters pass m_MultiDokType so the value is read from the current store.
    ''' </summary>
    Public Function BorderRemovalGet(ByVal strPageIdentifier As String) As Integer
        Return m_toolboxHelper.BorderRemovalGet(m_MultiDokType, strPageIdentifier)
    End Function

    Public Function BorderRemovalSet(ByVal strPageIdentifier As String, ByVal iValue As Integer) As Integer
        Return m_toolboxHelper.BorderRemovalSet(strPageIdentifier, iValue)
    End Function

    Public Function SaturationGet(ByVal strPageIdentifier As String) As Integer
        Return m_toolboxHelper.SaturationGet(m_MultiDokType, strPageIdentifier)
    End Function

    Public Function SaturationSet(ByVal strPageIdentifier As String, ByVal iValue As Integer) As Integer
        Return m_toolboxHelper.SaturationSet(strPageIdentifier, iValue)
    End Function

    Public Function GammaCorrectionInc(ByVal strPageIdentifier As String) As Integer
        Return CInt(m_toolboxHelper.GammaCorrectionInc(strPageIdentifier))
    End Function

    Public Function GammaCorrectionDec(ByVal strPageIdentifier As String) As Integer
        Return CInt(m_toolboxHelper.GammaCorrectionDec(strPageIdentifier))
    End Function

    Public Function GammaCorrectionGet(ByVal strPageIdentifier As String) As Integer
        Return m_toolboxHelper.GammaCorrectionGet(m_MultiDokType, strPageIdentifier)
    End Function

    Public Function GammaCorrectionSet(ByVal strPageIdentifier As String, ByVal iValue As Integer) As Integer
        Return m_toolboxHelper.GammaCorrectionSet(strPageIdentifier, iValue)
    End Function

    Public Function BorderRemovalReset(ByVal strPageIdentifier As String)
        Return m_toolboxHelper.BorderRemovalReset(strPageIdentifier)
    End Function

    ''' <summary>
    ''' Writes a job that merges the TIF source into a PDF, runs it, and deletes the job folder only
    ''' when Execute returns &gt;= 0; a failed delete is ignored.
    ''' </summary>
    Public Sub ExportToPDF_Debenu(ByVal strSourceFilename As String, ByVal PdfFilename As String)
        Dim oPdfTask As New clsPdfTask() With {
            .Task = "multimergefromtiff"
        }
        oPdfTask.AddFile(strSourceFilename)
        oPdfTask.SetTargetPathAndFilename(PdfFilename)
        Dim strFullFolder As String = oPdfTask.SaveAndGetPathToJob()

        If oPdfTask.Execute(strFullFolder) >= 0 Then
            Try
                Directory.Delete(strFullFolder, True)
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' First call: over 34 steps (0 to 100 by 3) the focused tile row grows 1 pixel per step and
    ''' each other tile row shrinks 1, not below 0, with message processing after each row. Example:
    ''' 180-pixel rows end at 214 for the focused tile and 146 for the rest. The next call rebuilds
    ''' the list.
    ''' </summary>
    Public Sub Fade()
        If m_bFadedState = False Then
            m_bFadedState = True
            'detect focussed document
            Dim iFocussedDocument As Integer = -1
            For i As Integer = 0 To m_lstDocuments.Count - 1
                If m_lstDocuments(i).IsFocussed = True Then
                    iFocussedDocument = i
                    Exit For
                End If
            Next

            For i As Integer = 0 To 100 Step 3
                For j As Integer = 0 To m_lstDocuments.Count - 1
                    If j = iFocussedDocument Then
                        ' Index j * 2 + 1 is the tile row; spacer rows stay as they are. Without a
                        ' focused document every tile row shrinks.
                        m_tlp.RowStyles(j * 2 + 1).Height += 1
                    Else
                        m_tlp.RowStyles(j * 2 + 1).Height = Math.Max(0, m_tlp.RowStyles(j * 2 + 1).Height - 1)
                    End If
                    Application.DoEvents()
                Next
            Next
        Else
            m_bFadedState = False
            FullRefresh()
        End If

    End Sub


    Public ReadOnly Property ViewerActive() As Boolean
        Get
            Return m_bViewerActive
        End Get
    End Property

    ''' <summary>
    ''' Gives the focused document's spacer row the panel height minus one tile row and its tile row
    ''' a normal height; every other row becomes 0 and the table takes the panel's height. Example:
    ''' panel 800, rows 180 give spacer 620 and tile 180. Returns the focused index, or -1, in which
    ''' case every row collapses.
    ''' </summary>
    Public Function EnableViewerMode() As Integer
        Dim iFirstSelectedDocIndex As Integer = -1
        For i As Integer = 0 To m_lstDocuments.Count - 1
            If m_lstDocuments(i).IsFocussed = True Then
                iFirstSelectedDocIndex = i
                m_tlp.RowStyles(i * 2).Height = m_Panel.Height - m_iDocumentListHeight
                m_tlp.RowStyles(i * 2 + 1).Height = m_iDocumentListHeight
            Else
                m_tlp.RowStyles(i * 2).Height = 0
                m_tlp.RowStyles(i * 2 + 1).Height = 0
            End If
        Next
        m_tlp.Height = m_Panel.Height

        Return iFirstSelectedDocIndex
    End Function

    ''' <summary>
    ''' Translates ribbon button identifiers into page command strings with value -1; buttons not
    ''' listed do nothing.
    ''' </summary>
    Public Sub SendViewerCommand(ByVal aButton As MyAutoscanRibbon.ButtonIdentifier)
        Select Case aButton
            Case MyAutoscanRibbon.ButtonIdentifier.ButtonEditRotate90Left
                SendPageCommand("RotateLeft90", -1)
            Case MyAutoscanRibbon.ButtonIdentifier.ButtonEditRotate90Right
                SendPageCommand("RotateRight90", -1)
            Case MyAutoscanRibbon.ButtonIdentifier.ButtonEditBorderRemovalDecrement
                SendPageCommand("BorderRemovalDecrement", -1)
            Case MyAutoscanRibbon.ButtonIdentifier.ButtonEditBorderRemovalIncrement
                SendPageCommand("BorderRemovalIncrement", -1)
            Case MyAutoscanRibbon.ButtonIdentifier.ButtonEditBorderRemovalReset
                SendPageCommand("BorderRemovalReset", -1)
            Case MyAutoscanRibbon.ButtonIdentifier.ButtonEditGammaDecrement
                SendPageCommand("GammaDecrement", -1)
            Case MyAutoscanRibbon.ButtonIdentifier.ButtonEditGammaIncrement
                SendPageCommand("GammaIncrement", -1)
            Case MyAutoscanRibbon.ButtonIdentifier.ButtonEditSaturationDecrement
                SendPageCommand("SaturationDecrement", -1)
            Case MyAutoscanRibbon.ButtonIdentifier.ButtonEditSaturationIncrement
                SendPageCommand("SaturationIncrement", -1)
            Case MyAutoscanRibbon.ButtonIdentifier.ButtonEditRotate1Left
                SendPageCommand("RotateLeft1", -1)
            Case MyAutoscanRibbon.ButtonIdentifier.ButtonEditRotate1Right
                SendPageCommand("RotateRight1", -1)
        End Select
    End Sub


    ''' <summary>
    ''' With the viewer active the command goes to the viewer. Otherwise it is applied here to the
    ''' focused document's selected page and the tile is redrawn; a focused document without pages,
    ''' or no focused tile, ends the call. Commands with no case here, such as gamma or saturation,
    ''' change nothing in this branch.
    ''' </summary>
    Public Sub SendPageCommand(ByVal strCommand As String, ByVal iValue As Integer)
        If m_bViewerActive = False Then
            'this is a hack when the MultiDok is used as an invisible "helper" in the Dashboard-Mode
            Dim strCurrentDocIdentifier As String = ""
            Dim strCurrentPageIdentifier As String = ""
            Dim iCurrentPageIndex As Integer = -1
            Dim strDocumentName As String = ""
            ' With zero or several pages selected the result is still 0 but the page identifier
            ' stays empty, so edits receive an empty identifier and UpdateViewer skips the image
            ' reload.
            Dim iResult As Integer = GetCurrentDocAndPageIdentifier(strCurrentDocIdentifier, strCurrentPageIdentifier, iCurrentPageIndex, strDocumentName)
            If iResult < 0 Then
                Return 'no page ?
            End If

            'copied from Handler_Viewer_PageCommand
            Select Case strCommand
                Case "RotateLeft90"
                    RotatePage(strCurrentDocIdentifier, iCurrentPageIndex, strCurrentPageIdentifier, 90)
                Case "RotateRight90"
                    RotatePage(strCurrentDocIdentifier, iCurrentPageIndex, strCurrentPageIdentifier, -90)
                Case "BorderRemovalDecrement"
                    BorderRemovalDec(strCurrentPageIdentifier)
                Case "BorderRemovalIncrement"
                    BorderRemovalInc(strCurrentPageIdentifier)
                Case "BorderRemovalReset"
                    BorderRemovalReset(strCurrentPageIdentifier)
                Case "BorderRemovalSet"
                    If IsCutRegionSet(strCurrentPageIdentifier) = True Then
                        Exit Select
                    End If
                    m_toolboxHelper.BorderRemovalSet(strCurrentPageIdentifier, iValue)
                Case "RotateLeft1"
                    RotatePage(strCurrentDocIdentifier, iCurrentPageIndex, strCurrentPageIdentifier, 1)
                Case "RotateRight1"
                    RotatePage(strCurrentDocIdentifier, iCurrentPageIndex, strCurrentPageIdentifier, -1)
                Case "Cut"
                    If iValue = 1 Then
                        ToggleEditMode(strCurrentPageIdentifier, True)
                    Else
                        ToggleEditMode(strCurrentPageIdentifier, False)
                    End If
            End Select

            UpdateViewer(strCurrentDocIdentifier, strCurrentPageIdentifier)
        Else
            m_clsSceyeDocViewer.PageCommand(strCommand, iValue)
        End If
    End Sub

    ''' <summary>
    ''' Reads the focused tile: writes its identifier and name, and the page identifier and index
    ''' when exactly one page is selected. Returns 0 for a focused document with pages, -2 for one
    ''' without pages, -1 when no tile is focused; outputs not written keep the caller's values.
    ''' </summary>
    Public Function GetCurrentDocAndPageIdentifier(ByRef strDocIdentifier As String, ByRef strPageIdentifier As String, ByRef iPageIndex As Integer, ByRef strDocumentName As String) As Integer
        Dim iResult As Integer = -1
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem Is Nothing = True Then Continue For
            If oItem.IsFocussed = True Then
                strDocIdentifier = oItem.DocumentIdentifier
                strDocumentName = oItem.DocumentName
                If oItem.ListView1.Items.Count > 0 Then
                    If oItem.ListView1.SelectedItems.Count = 1 Then
                        Dim oPageInfo As PageInformation = CType(oItem.ListView1.SelectedItems(0).Tag, PageInformation)
                        strPageIdentifier = oPageInfo.strPageIdentifier
                        iPageIndex = oItem.ListView1.SelectedIndices(0)
                    End If
                    iResult = 0
                Else
                    iResult = -2
                End If
                Exit For
            End If
        Next
        Return iResult
    End Function

    ''' <summary>
    ''' iPrintMode 0 prints the checked documents, 2 the focused document if it has real pages, any
    ''' other value every document with pages. The host's wait cursor is on while each document's
    ''' dialog and job run. Returns 0.
    ''' </summary>
    Public Function Print(ByVal iPrintMode As Integer) As Integer
        Dim lstOfPrintingDocuments As List(Of String) = New List(Of String)
        If iPrintMode = 0 Then
            lstOfPrintingDocuments = GetDocumentSelectionList()
        ElseIf iPrintMode = 2 Then
            Dim strCurrentDocumentIdentifier As String = ""
            If GetPageCountOfCurrentDocument(strCurrentDocumentIdentifier) > 0 Then
                lstOfPrintingDocuments.Add(strCurrentDocumentIdentifier)
            End If
        Else
            For i As Integer = 0 To m_lstDocuments.Count - 1
                Dim oItem As MultiDokItem = m_lstDocuments(i)
                If oItem.ListView1.Items.Count > 0 Then
                    lstOfPrintingDocuments.Add(oItem.DocumentIdentifier)
                End If
            Next
        End If
        RaiseEvent ShowWaitCursor(True)
        For Each strDocIdentifier As String In lstOfPrintingDocuments
            Print(strDocIdentifier)
        Next
        RaiseEvent ShowWaitCursor(False)
        Return 0
    End Function

    ''' <summary>
    ''' Prints one document: shows a print dialog preset to pages 1 to page count, exports the
    ''' document as JPG files into a new temporary folder, and hands them with printer, range,
    ''' copies and each file's resolution to a print job. Cancelling leaves the printer name empty,
    ''' so nothing is printed.
    ''' </summary>
    Private Function Print(ByVal strDocIdentifier As String) As Integer
        Dim iResult As Integer = -1
        Dim iStartPage As Integer = -1
        Dim iEndPage As Integer = -1
        Dim strPrinterName As String = ""
        Dim iCopies As Integer = 0
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.DocumentIdentifier = strDocIdentifier Then
                iStartPage = 1
                iEndPage = m_toolboxHelper.GetPageCount_Archive(strDocIdentifier)
                Exit For
            End If
        Next

        ' Both stay -1 when the identifier has no tile, which skips the dialog.
        If iStartPage >= 0 And iEndPage >= 0 Then
            Dim printDialog1 As PrintDialog = New PrintDialog()
            printDialog1.AllowCurrentPage = False
            printDialog1.AllowPrintToFile = False
            printDialog1.AllowSelection = False
            printDialog1.AllowSomePages = True
            printDialog1.PrinterSettings.FromPage = iStartPage
            printDialog1.PrinterSettings.ToPage = iEndPage
            printDialog1.PrinterSettings.MinimumPage = 1
            printDialog1.PrinterSettings.MaximumPage = iEndPage
            printDialog1.UseEXDialog = True

            If printDialog1.ShowDialog(m_frmParent) = DialogResult.OK Then
                strPrinterName = printDialog1.PrinterSettings.PrinterName
                ' AllPages keeps 1 to page count; SomePages takes the entered range. Example: for
                ' 10 pages with 3 to 5 entered, pages 3 to 5 are printed.
                If printDialog1.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.AllPages Then
                    iStartPage = 1
                    iEndPage = iEndPage
                ElseIf printDialog1.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.Selection Or printDialog1.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages Then
                    iStartPage = printDialog1.PrinterSettings.FromPage
                    iEndPage = printDialog1.PrinterSettings.ToPage
                End If
            End If
            iCopies = printDialog1.PrinterSettings.Copies
        End If

        If strPrinterName.Trim().Length > 0 Then
            ' A new GUID gives a fresh folder for each print.
            Dim strTempPrintOutputFolder As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, Guid.NewGuid().ToString)

            If Directory.Exists(strTempPrintOutputFolder) = False Then
                Directory.CreateDirectory(strTempPrintOutputFolder)
                ' The host deletes the folder at program exit; this method removes nothing itself.
                RaiseEvent AddFolderToDeleteListOnExit(strTempPrintOutputFolder)
                ' Sets global export compression for the print export; it is not restored
                ' afterwards, see SetCompressionOptionForExport().
                SetCompressionOptionForExport("LZW", "LZW", "LZW", "FAXG4")
                If ExportDocumentSync_Print(strDocIdentifier, strTempPrintOutputFolder) >= 0 Then

                    Dim oPdfTask As New clsPdfTask() With {
                        .TargetFolder = strTempPrintOutputFolder,
                        .TargetFilename = "print.pdf",
                        .Task = "multimergefromtiffandprint"
                    }
                    Dim astrFiles() As String = Directory.GetFiles(strTempPrintOutputFolder, "Print*.jpg")
                    For Each strFile As String In astrFiles
                        oPdfTask.AddFile(strFile)
                    Next
                    ' Options go in this fixed order: printer name, first page, last page, copies,
                    ' then one horizontal resolution per file, in the same order as the files were
                    ' added.
                    oPdfTask.AddOption(strPrinterName)
                    oPdfTask.AddOption(CStr(iStartPage))
                    oPdfTask.AddOption(CStr(iEndPage))
                    oPdfTask.AddOption(CStr(iCopies))
                    For Each strFile As String In astrFiles
                        Using oBitmap As Bitmap = New Bitmap(strFile)
                            oPdfTask.AddOption(CStr(oBitmap.HorizontalResolution))
                        End Using
                    Next
                    Dim strFullFolder As String = oPdfTask.SaveAndGetPathToJob()
                    oPdfTask.Execute(strFullFolder)
                    RaiseEvent AddFolderToDeleteListOnExit(strFullFolder)
                End If
            End If
        End If

        Return iResult
    End Function

    ''' <summary>
    ''' Returns an empty string when no tile has the identifier.
    ''' </summary>
    Public Function GetDocumentName(ByVal strDocIdentifier As String) As String
        Dim strName As String = ""
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.DocumentIdentifier = strDocIdentifier Then
                strName = oItem.DocumentName
                Exit For
            End If
        Next
        Return strName
    End Function


    ''' <summary>
    ''' Documents without pages are never checked here, which keeps the empty document out of the
    ''' selection.
    ''' </summary>
    Public Sub ChangeCheckStateForDocument(ByVal strDocIdentifier As String, ByVal bState As Boolean)
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.DocumentIdentifier = strDocIdentifier Then
                If oItem.ListView1.Items.Count <= 0 Then
                    Exit For
                End If
                oItem.CheckboxChecked = bState
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows a scan preview in the focused tile before the page is stored: page selection is
    ''' cleared, one list item (two in book mode) is added, and the preview is drawn centered on a
    ''' white square under key dummy, or split into halves under dummy_left and dummy_right, which
    ''' GetPageCountOfCurrentDocument recognises. The tile is remembered for IncrementScanProgress.
    ''' </summary>
    Public Sub AddPrescanImageToCurrentDocument(ByRef aBitmap As System.Drawing.Bitmap, ByVal bBookmodeScan As Boolean)
        For i As Integer = 0 To m_lstDocuments.Count - 1
            Dim oItem As MultiDokItem = m_lstDocuments(i)
            If oItem.IsFocussed = True Then
                For j As Integer = 0 To oItem.ListView1.Items.Count - 1
                    oItem.ListView1.Items(j).Selected = False
                Next
                If bBookmodeScan = True Then
                    ' Item text is the next number; with 3 items the two new ones read 4 and 5.
                    oItem.ListView1.Items.Add((CDbl(oItem.ListView1.Items.Count) + 1).ToString())
                    oItem.ListView1.Items.Add((CDbl(oItem.ListView1.Items.Count) + 1).ToString())
                Else
                    oItem.ListView1.Items.Add((CDbl(oItem.ListView1.Items.Count) + 1).ToString())
                End If

                If bBookmodeScan = False Then
                    ' Example: a 1000 x 600 preview becomes a 1000 x 1000 white square with the
                    ' image drawn from y = 200.
                    Dim iMaxSize As Integer = Math.Max(aBitmap.Width, aBitmap.Height)
                    Using aTargetBitmap As Bitmap = New Bitmap(iMaxSize, iMaxSize, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                        Using aGr As Graphics = Graphics.FromImage(aTargetBitmap)
                            aGr.Clear(Color.White)
                            If aBitmap.Width > aBitmap.Height Then
                                aGr.DrawImage(aBitmap, New System.Drawing.Point(0, (iMaxSize - aBitmap.Height) / 2))
                            Else
                                aGr.DrawImage(aBitmap, New System.Drawing.Point((iMaxSize - aBitmap.Width) / 2, 0))
                            End If
                        End Using
                        oItem.ImageList1.Images.Add("dummy", aTargetBitmap.Clone())
                        oItem.ListView1.Items(oItem.ListView1.Items.Count - 1).EnsureVisible()
                        oItem.ListView1.Items(oItem.ListView1.Items.Count - 1).ImageKey = "dummy"
                    End Using
                Else
                    ' Book mode cuts the preview at half its width: a 2000 x 1400 preview gives
                    ' two 1000 x 1400 halves, each centered in a 1400 x 1400 square from x = 200.
                    Using aTargetBitmap As Bitmap = New Bitmap(aBitmap.Width / 2, aBitmap.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                        Using aTargetBitmap2 As Bitmap = New Bitmap(aBitmap.Width / 2, aBitmap.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                            Using aGr As Graphics = Graphics.FromImage(aTargetBitmap)
                                aGr.DrawImage(aBitmap, New Rectangle(0, 0, aTargetBitmap.Width, aTargetBitmap.Height), New Rectangle(0, 0, aBitmap.Width / 2, aBitmap.Height), GraphicsUnit.Pixel)
                            End Using
                            Using aGr As Graphics = Graphics.FromImage(aTargetBitmap2)
                                aGr.DrawImage(aBitmap, New Rectangle(0, 0, aTargetBitmap2.Width, aTargetBitmap2.Height), New Rectangle(aBitmap.Width / 2, 0, aBitmap.Width / 2, aBitmap.Height), GraphicsUnit.Pixel)
                            End Using
                            Dim iMaxSize As Integer = Math.Max(aTargetBitmap.Width, aTargetBitmap.Height)
                            Using aOutBmp As Bitmap = New Bitmap(iMaxSize, iMaxSize, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                                Using aOutGr As Graphics = Graphics.FromImage(aOutBmp)
                                    aOutGr.Clear(Color.White)
                                    If aTargetBitmap.Width > aTargetBitmap.Height Then
                                        aOutGr.DrawImage(aTargetBitmap, New System.Drawing.Point(0, (iMaxSize - aTargetBitmap.Height) / 2))
                                    Else
                                        aOutGr.DrawImage(aTargetBitmap, New System.Drawing.Point((iMaxSize - aTargetBitmap.Width) / 2, 0))
                                    End If
                                End Using
                                oItem.ImageList1.Images.Add("dummy_left", aOutBmp.Clone())
                            End Using
                            iMaxSize = Math.Max(aTargetBitmap2.Width, aTargetBitmap2.Height)
                            Using aOutBmp As Bitmap = New Bitmap(iMaxSize, iMaxSize, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                                Using aOutGr As Graphics = Graphics.FromImage(aOutBmp)
                                    aOutGr.Clear(Color.White)
                                    If aTargetBitmap2.Width > aTargetBitmap2.Height Then
                                        aOutGr.DrawImage(aTargetBitmap2, New System.Drawing.Point(0, (iMaxSize - aTargetBitmap2.Height) / 2))
                                    Else
                                        aOutGr.DrawImage(aTargetBitmap2, New System.Drawing.Point((iMaxSize - aTargetBitmap2.Width) / 2, 0))
                                    End If
                                End Using
                                oItem.ImageList1.Images.Add("dummy_right", aOutBmp.Clone())
                                oItem.ListView1.Items(oItem.ListView1.Items.Count - 2).ImageKey = "dummy_left"
                                oItem.ListView1.Items(oItem.ListView1.Items.Count - 1).EnsureVisible()
                                oItem.ListView1.Items(oItem.ListView1.Items.Count - 1).ImageKey = "dummy_right"
                            End Using
                        End Using
                    End Using
                End If
                m_LastSelectedItem = oItem
                oItem.Refresh()
                ' An active viewer receives the whole preview, not the halves.
                If m_bViewerActive = True Then
                    m_clsSceyeDocViewer.AddPrescanImage(aBitmap)
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws progress bars over the last thumbnail, two in book mode, of m_LastSelectedItem.
    ''' iProgress is shown as iProgress / 10 percent, e.g. 455 gives 46 since CInt rounds 45.5 to
    ''' even; 1000 hides the bars, 0 to 9 only repaints, and a negative value hides them and forgets
    ''' the tile. Without a remembered tile nothing happens.
    ''' </summary>
    Public Sub IncrementScanProgress(ByVal iProgress As Integer, ByVal bBookModeEnabled As Boolean, ByVal iThumbnailSize As Integer)
        If m_LastSelectedItem Is Nothing = True Then Exit Sub
        ' Placement runs only when the bar is first shown; later calls only change its value.
        If m_LastSelectedItem.ProgressBar1.Visible = False Then
            m_LastSelectedItem.ProgressBar1.Visible = True
            m_LastSelectedItem.ProgressBar1.BringToFront()

            If bBookModeEnabled = False Then
                If m_LastSelectedItem.ListView1.Items.Count > 0 Then
                    'standard
                    Select Case iThumbnailSize
                        Case 0
                            'small thumbnails
                            m_LastSelectedItem.ProgressBar1.Top = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 1).Position.Y + m_LastSelectedItem.ListView1.TileSize.Height + 7
                            m_LastSelectedItem.ProgressBar1.Width = m_LastSelectedItem.ListView1.TileSize.Width - 13
                            m_LastSelectedItem.ProgressBar1.Height = 9
                            With m_LastSelectedItem.ListView1
                                ' When the last thumbnail fits in its row the bar goes under it,
                                ' otherwise it is pinned near the right edge of the list.
                                If .Items(.Items.Count - 1).Position.X + .TileSize.Width < .Width Then
                                    m_LastSelectedItem.ProgressBar1.Left = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 1).Position.X + 5
                                Else
                                    m_LastSelectedItem.ProgressBar1.Left = .Width - .TileSize.Width + 3
                                End If
                            End With
                        Case 2
                            'large thumbnails
                            m_LastSelectedItem.ProgressBar1.Top = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 1).Position.Y + m_LastSelectedItem.ListView1.TileSize.Height - 30
                            m_LastSelectedItem.ProgressBar1.Width = m_LastSelectedItem.ListView1.TileSize.Width - 55
                            m_LastSelectedItem.ProgressBar1.Height = 12
                            With m_LastSelectedItem.ListView1
                                If .Items(.Items.Count - 1).Position.X + .TileSize.Width < .Width Then
                                    m_LastSelectedItem.ProgressBar1.Left = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 1).Position.X + 10
                                Else
                                    m_LastSelectedItem.ProgressBar1.Left = .Width - m_LastSelectedItem.ProgressBar1.Width - 10
                                End If
                            End With

                        Case Else
                            m_LastSelectedItem.ProgressBar1.Top = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 1).Position.Y + m_LastSelectedItem.ListView1.TileSize.Height + 3
                            m_LastSelectedItem.ProgressBar1.Height = 12
                            With m_LastSelectedItem.ListView1
                                If .Items(.Items.Count - 1).Position.X + .TileSize.Width < .Width Then
                                    m_LastSelectedItem.ProgressBar1.Left = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 1).Position.X + 5
                                Else
                                    m_LastSelectedItem.ProgressBar1.Left = .Width - .TileSize.Width
                                End If
                            End With
                            m_LastSelectedItem.ProgressBar1.Width = m_LastSelectedItem.ListView1.TileSize.Width - 13
                    End Select
                End If
                m_LastSelectedItem.ProgressBar1.Maximum = 100
            Else
                If m_LastSelectedItem.ListView1.Items.Count > 0 Then
                    Select Case iThumbnailSize
                        Case 0
                            'small thumbnails
                            m_LastSelectedItem.ProgressBar1.Height = 9
                            m_LastSelectedItem.ProgressBar2.Height = 9
                            m_LastSelectedItem.ProgressBar1.Maximum = 100
                            m_LastSelectedItem.ProgressBar2.Maximum = 100
                            If m_LastSelectedItem.ListView1.Items.Count >= 2 Then
                                m_LastSelectedItem.ProgressBar1.Top = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 2).Position.Y + m_LastSelectedItem.ListView1.TileSize.Height + 7
                            End If
                            m_LastSelectedItem.ProgressBar2.Top = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 1).Position.Y + m_LastSelectedItem.ListView1.TileSize.Height + 7
                            m_LastSelectedItem.ProgressBar1.Width = m_LastSelectedItem.ListView1.TileSize.Width - 13
                            m_LastSelectedItem.ProgressBar2.Width = m_LastSelectedItem.ListView1.TileSize.Width - 13
                            With m_LastSelectedItem.ListView1
                                If .Items(.Items.Count - 1).Position.X + .TileSize.Width < .Width Then
                                    If m_LastSelectedItem.ListView1.Items.Count >= 2 Then
                                        m_LastSelectedItem.ProgressBar1.Left = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 2).Position.X + 5
                                    End If
                                    m_LastSelectedItem.ProgressBar2.Left = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 1).Position.X + 5
                                Else
                                    ' Pinned case in book mode: the first bar sits two tile widths
                                    ' from the right edge, the second about one tile width.
                                    m_LastSelectedItem.ProgressBar1.Left = .Width - m_LastSelectedItem.ListView1.TileSize.Width * 2
                                    m_LastSelectedItem.ProgressBar2.Left = .Width - m_LastSelectedItem.ListView1.TileSize.Width + 3
                                End If
                            End With

                        Case 2
                            'large
                            m_LastSelectedItem.ProgressBar1.Height = 12
                            m_LastSelectedItem.ProgressBar2.Height = 12
                            m_LastSelectedItem.ProgressBar1.Maximum = 100
                            m_LastSelectedItem.ProgressBar2.Maximum = 100
                            m_LastSelectedItem.ProgressBar1.Width = m_LastSelectedItem.ListView1.TileSize.Width - 55
                            m_LastSelectedItem.ProgressBar2.Width = m_LastSelectedItem.ListView1.TileSize.Width - 55
                            If m_LastSelectedItem.ListView1.Items.Count >= 2 Then
                                m_LastSelectedItem.ProgressBar1.Top = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 2).Position.Y + m_LastSelectedItem.ListView1.TileSize.Height - 30
                            End If
                            m_LastSelectedItem.ProgressBar2.Top = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 1).Position.Y + m_LastSelectedItem.ListView1.TileSize.Height - 30
                            With m_LastSelectedItem.ListView1
                                If .Items(.Items.Count - 1).Position.X + .TileSize.Width < .Width Then
                                    If m_LastSelectedItem.ListView1.Items.Count >= 2 Then
                                        m_LastSelectedItem.ProgressBar1.Left = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 2).Position.X + 10
                                    End If
                                    m_LastSelectedItem.ProgressBar2.Left = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 1).Position.X + 10
                                Else
                                    m_LastSelectedItem.ProgressBar1.Left = .Width - m_LastSelectedItem.ProgressBar1.Width * 2 - 20
                                    m_LastSelectedItem.ProgressBar2.Left = .Width - m_LastSelectedItem.ProgressBar2.Width - 10
                                End If
                            End With
                        Case Else
                            m_LastSelectedItem.ProgressBar1.Height = 12
                            m_LastSelectedItem.ProgressBar2.Height = 12
                            m_LastSelectedItem.ProgressBar1.Maximum = 100
                            m_LastSelectedItem.ProgressBar2.Maximum = 100
                            m_LastSelectedItem.ProgressBar1.Width = m_LastSelectedItem.ListView1.TileSize.Width - 13
                            m_LastSelectedItem.ProgressBar2.Width = m_LastSelectedItem.ListView1.TileSize.Width - 13
                            If m_LastSelectedItem.ListView1.Items.Count >= 2 Then
                                m_LastSelectedItem.ProgressBar1.Top = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 2).Position.Y + m_LastSelectedItem.ListView1.TileSize.Height + 3
                            End If
                            If m_LastSelectedItem.ListView1.Items.Count >= 1 Then
                                m_LastSelectedItem.ProgressBar2.Top = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 1).Position.Y + m_LastSelectedItem.ListView1.TileSize.Height + 3
                            End If
                            With m_LastSelectedItem.ListView1
                                If .Items(.Items.Count - 1).Position.X + .TileSize.Width < .Width Then
                                    If m_LastSelectedItem.ListView1.Items.Count >= 2 Then
                                        m_LastSelectedItem.ProgressBar1.Left = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 2).Position.X + 5
                                    End If
                                    If m_LastSelectedItem.ListView1.Items.Count >= 1 Then
                                        m_LastSelectedItem.ProgressBar2.Left = m_LastSelectedItem.ListView1.Items(m_LastSelectedItem.ListView1.Items.Count - 1).Position.X + 5
                                    End If
                                Else
                                    m_LastSelectedItem.ProgressBar1.Left = .Width - m_LastSelectedItem.ListView1.TileSize.Width * 2
                                    m_LastSelectedItem.ProgressBar2.Left = .Width - m_LastSelectedItem.ListView1.TileSize.Width
                                End If
                            End With
                    End Select
                End If
                m_LastSelectedItem.ProgressBar2.Visible = True
                m_LastSelectedItem.ProgressBar2.BringToFront()
            End If
        End If
        If iProgress >= 0 Then
            ' 1000 marks completion: the bars are moved off-screen and hidden, but
            ' m_LastSelectedItem is kept.
            If iProgress = 1000 Then
                'cleanup
                m_LastSelectedItem.ProgressBar1.Left = -2000
                m_LastSelectedItem.ProgressBar1.SendToBack()
                m_LastSelectedItem.ProgressBar1.Visible = False
                If bBookModeEnabled = True Then
                    m_LastSelectedItem.ProgressBar2.Left = -2000
                    m_LastSelectedItem.ProgressBar2.SendToBack()
                    m_LastSelectedItem.ProgressBar2.Visible = False
                End If
                m_LastSelectedItem.ListView1.Refresh()
                m_LastSelectedItem.Refresh()
                m_Panel.Refresh()
            ElseIf iProgress >= 10 Then
                If bBookModeEnabled = False Then

                    m_LastSelectedItem.ProgressBar1.Value = CInt(Math.Min(100, iProgress / 10))
                    m_LastSelectedItem.ProgressBar1.Refresh()
                Else
                    m_LastSelectedItem.ProgressBar1.Value = CInt(Math.Min(100, iProgress / 10))
                    m_LastSelectedItem.ProgressBar1.Refresh()
                    m_LastSelectedItem.ProgressBar2.Value = CInt(Math.Min(100, iProgress / 10))
                    m_LastSelectedItem.ProgressBar2.Refresh()
                End If

            Else
                m_LastSelectedItem.ListView1.Refresh()
            End If
        Else
            ' A negative value ends the scan display and forgets the tile, so later calls return
            ' at the first line until a tile is remembered again.
            m_LastSelectedItem.ProgressBar1.Left = -2000
            m_LastSelectedItem.ProgressBar2.Left = -2000
            m_LastSelectedItem.ProgressBar1.Visible = False
            m_LastSelectedItem.ProgressBar1.SendToBack()
            If bBookModeEnabled = True Then
                m_LastSelectedItem.ProgressBar2.Visible = False
                m_LastSelectedItem.ProgressBar2.SendToBack()
            End If
            m_LastSelectedItem = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Asks for a copy size of 100, 70, 30 or 10 percent, each button showing pixels, centimetres
    ''' and inches; returns the chosen percent or -1 when the dialog is not confirmed. A DPI of 0 is
    ''' taken as 300. Example: 2480 x 3508 at 300 DPI is 8.3 x 11.7 in, and the 70% button shows
    ''' 1736 x 2456.
    ''' </summary>
    Private Function QueryResizeOption(ByVal iDPI As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer) As Integer
        Dim oForm As frmQueryResize = New frmQueryResize()
        Dim iResult As Integer = -1

        If iDPI = 0 Then
            iDPI = 300
        End If

        Dim dbl_w_in As Double = CDbl(iWidth / CDbl(iDPI))
        Dim dbl_h_in As Double = CDbl(iHeight / CDbl(iDPI))

        SetButtonResizeText(oForm.Button4, 100, iWidth, iHeight, dbl_w_in, dbl_h_in)
        SetButtonResizeText(oForm.Button3, 70, CInt(iWidth * 0.7), CInt(iHeight * 0.7), dbl_w_in * 0.7, dbl_h_in * 0.7)
        SetButtonResizeText(oForm.Button2, 30, CInt(iWidth * 0.3), CInt(iHeight * 0.3), dbl_w_in * 0.3, dbl_h_in * 0.3)
        SetButtonResizeText(oForm.Button1, 10, CInt(iWidth * 0.1), CInt(iHeight * 0.1), dbl_w_in * 0.1, dbl_h_in * 0.1)

        Dim strText As String = ""
        If strText.Trim().Length = 0 Then
            strText = "set size of image being copied to clipboard"
        End If
        oForm.Text = strText
        oForm.StartPosition = FormStartPosition.CenterScreen
        oForm.ShowDialog(m_frmParent)
        If oForm.m_bOK = True Then
            iResult = oForm.m_iResizePercent
        Else
            iResult = -1
        End If
        oForm.Dispose()
        Return iResult
    End Function

    ''' <summary>
    ''' Five-line button caption: percent, a blank line, pixels, centimetres (inches × 2.54) and
    ''' inches, one decimal each. Example: 8.27 in shows as 21.0 cm.
    ''' </summary>
    Private Sub SetButtonResizeText(ByRef aButton As Button, ByVal iResizePercent As Integer, ByVal w As Integer, ByVal h As Integer, ByVal w_in As Double, ByVal h_in As Double)
        Dim w_cm As Double = w_in * 2.54
        Dim h_cm As Double = h_in * 2.54
        Dim oStr As StringBuilder = New StringBuilder()
        oStr.AppendLine(iResizePercent & " %")
        oStr.AppendLine("")
        oStr.AppendLine(w & " x " & h)
        oStr.AppendLine(w_cm.ToString("F1") & " cm x " & h_cm.ToString("F1") & " cm")
        oStr.AppendLine(w_in.ToString("F1") & " in x " & h_in.ToString("F1") & " in")
        aButton.Text = oStr.ToString()
    End Sub

    ''' <summary>
    ''' Shows the three-button delete dialog with translated texts and returns its Selection value;
    ''' HandleMultiDokItem_DeleteDocument treats 0 as move to trash and 1 as permanent delete.
    ''' </summary>
    Public Function ShowDeleteDocumentDialog() As Integer
        Dim iResult As Integer = -1

        Dim oDeleteDoc As frmDeleteDocument = New frmDeleteDocument()
        oDeleteDoc.Btn_MoveToTrash.Text = m_clsLang.GetText("docs_view_item_delete_document_move_to_trash_button", "move to trash")
        oDeleteDoc.Btn_DeletePermanently.Text = m_clsLang.GetText("docs_view_item_delete_document_remove_permanently_button", "remove permanently")
        oDeleteDoc.Btn_Cancel.Text = m_clsLang.GetText("docs_view_item_delete_document_cancel_button", "cancel")
        oDeleteDoc.Text = m_clsLang.GetText("docs_view_item_delete_document_dialog_title", "Delete document")
        oDeleteDoc.Label1.Text = m_clsLang.GetText("docs_view_item_delete_document_label", "How do you want to delete the document ?")
        oDeleteDoc.ShowDialog(m_frmParent)
        iResult = oDeleteDoc.Selection
        oDeleteDoc.Hide()
        oDeleteDoc.Close()
        oDeleteDoc.Dispose()
        Return iResult
    End Function

    ''' <summary>
    ''' Export formats 0 to 4; ForceOverwrite is an offset added to one of them, so 101 means PDF
    ''' with overwrite, and the export methods test &lt; ForceOverwrite to see whether it was
    ''' already added.
    ''' </summary>
    Public Enum ExportFormat
        TIF = 0
        PDF = 1
        PDFPlus = 2
        JPG = 3
        PNG = 4
        ForceOverwrite = 100
    End Enum

End Class
