' Shows the pages of one document as a thumbnail ListView plus a large Cyotek ImageBox, either in
' its own modal form or embedded in a host Panel. The pages come through a ToolboxHelper from the
' archive or the trash box. LaunchViewWindow builds all controls and list items, and each
' ListViewItem's Tag carries a ViewerItemData that the selection, refresh and edit handlers use to
' reload the full page image. Edits are never applied here: buttons, keys, context menu entries,
' rectangle selection and the public PageCommand raise PageEditCommand or PageEditCut_Rectangle,
' whose handlers run synchronously, and the current page is reloaded afterwards. The current page
' identifier and index fields are shared by all these paths and are kept in step by the list
' view's selection handler.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Cyotek.Windows.Forms

''' <summary>
''' One viewer session for one document identifier. ViewDocument must run first, because Clear,
''' AppendItem, GetSelection, PageCommand, AddPrescanImage and the refresh methods use the list view
''' and image box it creates without checking them for Nothing.
''' </summary>
Public Class clsSceyeDocViewer

    Private m_toolboxHelper As ToolboxHelper
    ''' <summary>
    ''' Chooses which ToolboxHelper source the page ids and images come from; for Clipboard, neither
    ''' lookup fetches anything.
    ''' </summary>
    Private m_MultiDokType As MultiDokType
    Private m_strDocIdentifier As String
    ''' <summary>
    ''' Identifier of the page shown in the image box, sent with every edit event; empty while no
    ''' single list item is selected.
    ''' </summary>
    Private m_strCurrentPageIdentifier As String
    ''' <summary>
    ''' Zero-based list index of the selected page, or -1 when no single item is selected.
    ''' </summary>
    Private m_iCurrentPageIndex As Integer
    Private m_frmMainForm As Form
    ''' <summary>
    ''' Edge length in pixels of the square bitmap each preview is rendered into; used only when the
    ''' viewer builds its own image list.
    ''' </summary>
    Private m_iThumbSize As Integer
    ''' <summary>
    ''' Optional image list supplied by the host; when set, its images are expected to be keyed by
    ''' page identifier, because items only set ImageKey.
    ''' </summary>
    Private m_HostImageList As ImageList

    ''' <summary>
    ''' WithEvents, so the Handles clauses below follow whichever image box, close button or menu is
    ''' currently assigned, including those rebuilt on every launch.
    ''' </summary>
    Private WithEvents m_ImageBox As ImageBox
    Private WithEvents m_CloseButton As Button
    Private WithEvents m_ContextMenu As ContextMenuStrip

    ''' <summary>
    ''' True while the "empty document" label covers the hidden image box; the private AppendItem
    ''' reads it to bring the image box back when a page arrives.
    ''' </summary>
    Private m_bLabelNoDocument As Boolean

    Private m_clsLanguage As Telratro.ClsLanguage

    ''' <summary>
    ''' Releases the shown page bitmap and leaves the image box empty; the list view and its items
    ''' are left alone.
    ''' </summary>
    Public Sub Clear()

        If m_ImageBox.Image IsNot Nothing Then
            m_ImageBox.Image.Dispose()
            m_ImageBox.Image = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Only stores its arguments; no control is created until ViewDocument runs. The index starts
    ''' at -1 and the identifier at "" to mean no page is selected.
    ''' </summary>
    Public Sub New(ByRef aMainForm As Form, _
                   aMultiDokType As MultiDokType, _
                   ByRef aToolboxHelper As ToolboxHelper, _
                   strDocIdentifier As String, _
                   ByRef aHostImageList As ImageList, _
                   ByRef aClsLanguage As Telratro.ClsLanguage, _
                   iThumbSize As Integer)

        m_frmMainForm = aMainForm
        m_MultiDokType = aMultiDokType
        m_toolboxHelper = aToolboxHelper
        m_strDocIdentifier = strDocIdentifier
        m_iThumbSize = iThumbSize
        m_HostImageList = aHostImageList

        m_Listview = Nothing

        m_strCurrentPageIdentifier = ""
        m_iCurrentPageIndex = -1

        m_CloseButton = Nothing

        m_bLabelNoDocument = False

        m_clsLanguage = aClsLanguage

    End Sub


    ''' <summary>
    ''' With aPanel Nothing, the call blocks until the modal viewer form is closed; with a panel, it
    ''' fills the panel and returns at once.
    ''' </summary>
    Public Sub ViewDocument(iSelectedPageIndex As Integer, ByRef aPanel As Panel)

        LaunchViewWindow(iSelectedPageIndex, aPanel)

    End Sub


    ''' <summary>
    ''' Loads a page rendering of the given type ("PREVIEW8" for thumbnails, "FULL" for the main
    ''' view) into aBitmap through the helper method for the current source. For Clipboard, nothing
    ''' is called, so aBitmap keeps whatever the caller passed, which may be Nothing.
    ''' </summary>
    Private Sub Int_GetPageImage(ByRef aToolboxHelper As ToolboxHelper, _
                                 strPageIdentifier As String, _
                                 strImageType As String, _
                                 ByRef aBitmap As Bitmap, _
                                 aBackColor As Color)
        Select Case m_MultiDokType
            Case MultiDokType.Archive
                aToolboxHelper.GetPageImage_Archive(strPageIdentifier, _
                                                    strImageType, _
                                                    aBitmap, _
                                                    aBackColor, _
                                                    True)

            Case MultiDokType.Trashbox
                aToolboxHelper.GetPageImage_Trashbox(strPageIdentifier, _
                                                     strImageType, _
                                                     aBitmap, _
                                                     aBackColor, _
                                                     True)

            Case MultiDokType.Clipboard
        End Select
    End Sub

    ''' <summary>
    ''' Returns the page list for the document from the current source; for Clipboard, the fresh
    ''' empty list is returned, which later leads to the empty-document label.
    ''' </summary>
    Private Function Int_GetPageIds(ByRef aToolboxHelper As ToolboxHelper, strDocIdentifier As String) As List(Of PageInformation)

        Dim aPageList As New List(Of PageInformation)

        Select Case m_MultiDokType
            Case MultiDokType.Archive
                aPageList = aToolboxHelper.GetPageIds_Archive(strDocIdentifier)

            Case MultiDokType.Trashbox
                aPageList = aToolboxHelper.GetPageIds_Trashbox(strDocIdentifier)

            Case MultiDokType.Clipboard
        End Select
        Return aPageList
    End Function

    ''' <summary>
    ''' Builds the whole viewer UI, fills the thumbnail list and selects the requested page.
    ''' Selecting the page fires the list view handler, which loads the full image. The steps run in
    ''' a set order: controls are created, the list is filled, the handlers are attached, and only
    ''' then is the selection made.
    ''' </summary>
    Private Sub LaunchViewWindow(iSelectedPageIndex As Integer, ByRef aPanel As Panel)

        Dim frmPageView As Form
        frmPageView = Nothing

        ' Form mode: the window is sized from the main form's height only, so a main form 800
        ' pixels high gives a 600 x 784 viewer.
        If aPanel Is Nothing Then
            frmPageView = New Form
            frmPageView.Width = m_frmMainForm.Height * 0.75
            frmPageView.Height = m_frmMainForm.Height * 0.98
            frmPageView.StartPosition = FormStartPosition.CenterParent
            frmPageView.KeyPreview = True
            frmPageView.ShowInTaskbar = False
            frmPageView.ShowIcon = False
            frmPageView.Text = "Sceye Viewer"

            ' KeyPreview lets the form see keys before the focused list view or image box, which
            ' is how page navigation and edit shortcuts work in form mode.
            AddHandler frmPageView.KeyDown, AddressOf HandleForm_KeyDown

        Else

            ' The controls are copied out before Clear, because Clear only detaches them and
            ' empties the collection; the copied array is then used to dispose them. With no old
            ' controls, the array has length 0 and the loop does nothing.
            Dim aOldControls(aPanel.Controls.Count - 1) As Control
            aPanel.Controls.CopyTo(aOldControls, 0)
            aPanel.Controls.Clear()
            For Each aOldControl As Control In aOldControls
                aOldControl.Dispose()
            Next

            m_CloseButton = New Button
            m_CloseButton.Text = ""
            m_CloseButton.BackgroundImage = My.Resources.wnd_closeviewer_32
            m_CloseButton.BackgroundImageLayout = ImageLayout.Zoom
            m_CloseButton.Width = 32
            m_CloseButton.Height = 32
            m_CloseButton.BackColor = Color.FromArgb(221, 221, 221)
            m_CloseButton.FlatAppearance.BorderSize = 0
            m_CloseButton.FlatStyle = FlatStyle.Flat
            aPanel.Controls.Add(m_CloseButton)
            ' Pins the close button to the panel's top-right corner; HandlePanelSizeChanged
            ' repeats this on every resize.
            m_CloseButton.Location = New Point(aPanel.Width - m_CloseButton.Width, 0)
            AddHandler aPanel.SizeChanged, AddressOf HandlePanelSizeChanged
            ' The next launch into this panel disposes this close button, and the handler goes with it.
            Dim aHostPanel As Panel = aPanel
            AddHandler m_CloseButton.Disposed, Sub() RemoveHandler aHostPanel.SizeChanged, AddressOf HandlePanelSizeChanged

        End If

        Dim aLayoutPanel As New TableLayoutPanel
        aLayoutPanel.Dock = DockStyle.Fill

        ' Row 0 is the only percentage row, so it gets all height left after the absolute rows.
        ' Row 1 holds the edit tools at height 0, and row 2 holds the thumbnail strip.
        aLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        aLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0F))
        aLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 0.0F))

        If aPanel Is Nothing Then
            ' The thumbnail strip is 150 pixels high only in form mode; embedded in a panel, it is
            ' collapsed to 0.
            aLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 150.0F))
        Else
            aLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 0.0F))
        End If

        aLayoutPanel.BackColor = Color.FromArgb(221, 221, 221)

        m_Listview = New ListView
        m_Listview.BackColor = Color.FromArgb(221, 221, 221)
        m_Listview.Dock = DockStyle.Fill
        m_Listview.Margin = New Padding(0, 10, 0, 0)
        m_Listview.MultiSelect = False
        aLayoutPanel.Controls.Add(m_Listview, 0, 2)

        ' The 120 and 180 pixel columns match the widths of the rotate panel (two 60 pixel button
        ' columns) and the border-removal panel (three 60 pixel columns). The 48 pixel buttons
        ' with a 2 pixel margin fit inside each 60 pixel cell.
        Dim aEditToolsLayoutPanel As New TableLayoutPanel
        aEditToolsLayoutPanel.Width = 300
        aEditToolsLayoutPanel.Height = 80

        ' Anchor None centres the tool strip in its cell instead of stretching it.
        aEditToolsLayoutPanel.Anchor = AnchorStyles.None
        aEditToolsLayoutPanel.BackColor = aLayoutPanel.BackColor
        aEditToolsLayoutPanel.ColumnStyles.Clear()
        aEditToolsLayoutPanel.RowStyles.Clear()

        aEditToolsLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 80))
        aEditToolsLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120))
        aEditToolsLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 180))

        Dim aRotateLayoutPanel As New TableLayoutPanel
        aRotateLayoutPanel.Width = 120
        aRotateLayoutPanel.Height = 80

        aRotateLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 20))
        aRotateLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 60))

        aRotateLayoutPanel.Margin = New Padding(0)
        aRotateLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 60))
        aRotateLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 60))

        Dim aBorderRemovalLayoutPanel As New TableLayoutPanel
        aBorderRemovalLayoutPanel.Width = 180
        aBorderRemovalLayoutPanel.Height = 80

        aBorderRemovalLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 20))
        aBorderRemovalLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 60))

        aBorderRemovalLayoutPanel.Margin = New Padding(0)
        aBorderRemovalLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 60))
        aBorderRemovalLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 60))
        aBorderRemovalLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 60))

        aEditToolsLayoutPanel.Margin = New Padding(0)

        Dim btnRotate_Left As New Button
        Dim btnRotate_Right As New Button
        Dim btnBorderRemovalDecrement As New Button
        Dim btnBorderRemovalIncrement As New Button
        Dim btnBorderRemovalReset As New Button

        btnRotate_Left.Text = ""
        btnRotate_Right.Text = ""
        btnBorderRemovalDecrement.Text = ""
        btnBorderRemovalIncrement.Text = ""
        btnBorderRemovalReset.Text = ""

        btnRotate_Left.Size = New Size(48, 48)
        btnRotate_Right.Size = New Size(48, 48)
        btnBorderRemovalDecrement.Size = New Size(48, 48)
        btnBorderRemovalIncrement.Size = New Size(48, 48)
        btnBorderRemovalReset.Size = New Size(48, 48)

        btnRotate_Left.Anchor = AnchorStyles.None
        btnRotate_Right.Anchor = AnchorStyles.None
        btnBorderRemovalDecrement.Anchor = AnchorStyles.None
        btnBorderRemovalIncrement.Anchor = AnchorStyles.None
        btnBorderRemovalReset.Anchor = AnchorStyles.None

        aLayoutPanel.Controls.Add(aEditToolsLayoutPanel, 0, 1)

        aRotateLayoutPanel.Controls.Add(btnRotate_Left, 0, 1)
        aRotateLayoutPanel.Controls.Add(btnRotate_Right, 1, 1)

        aEditToolsLayoutPanel.Controls.Add(aRotateLayoutPanel, 0, 0)

        aBorderRemovalLayoutPanel.Controls.Add(btnBorderRemovalDecrement, 0, 1)
        aBorderRemovalLayoutPanel.Controls.Add(btnBorderRemovalIncrement, 1, 1)
        aBorderRemovalLayoutPanel.Controls.Add(btnBorderRemovalReset, 2, 1)

        Dim lblBorderRemoval As New Label
        lblBorderRemoval.Text = "manuelle Randentfernung"
        lblBorderRemoval.TextAlign = ContentAlignment.MiddleCenter
        lblBorderRemoval.AutoSize = False
        lblBorderRemoval.Dock = DockStyle.Fill
        aBorderRemovalLayoutPanel.Controls.Add(lblBorderRemoval, 0, 0)
        aBorderRemovalLayoutPanel.SetColumnSpan(lblBorderRemoval, 3)

        Dim lblRotate As New Label
        lblRotate.Text = "Rotation um 90°"
        lblRotate.TextAlign = ContentAlignment.MiddleCenter
        lblRotate.AutoSize = False
        lblRotate.Dock = DockStyle.Fill
        aRotateLayoutPanel.Controls.Add(lblRotate, 0, 0)
        aRotateLayoutPanel.SetColumnSpan(lblRotate, 2)

        aEditToolsLayoutPanel.Controls.Add(aBorderRemovalLayoutPanel, 1, 0)

        aBorderRemovalLayoutPanel.Dock = DockStyle.Fill
        aRotateLayoutPanel.Dock = DockStyle.Fill

        btnRotate_Left.Dock = DockStyle.None
        btnRotate_Right.Dock = DockStyle.None
        btnBorderRemovalDecrement.Dock = DockStyle.None
        btnBorderRemovalIncrement.Dock = DockStyle.None
        btnBorderRemovalReset.Dock = DockStyle.None

        aEditToolsLayoutPanel.Dock = DockStyle.None

        AddHandler btnRotate_Left.Click, AddressOf Handler_RotateLeft_Clicked
        AddHandler btnRotate_Right.Click, AddressOf Handler_RotateRight_Clicked
        AddHandler btnBorderRemovalDecrement.Click, AddressOf Handler_BorderRemovalDecrement_Clicked
        AddHandler btnBorderRemovalIncrement.Click, AddressOf Handler_BorderRemovalIncrement_Clicked
        AddHandler btnBorderRemovalReset.Click, AddressOf Handler_BorderRemovalReset_Clicked

        ' The icons are read from files under the application directory at each launch; a missing
        ' file makes the Bitmap constructor throw, which ends the launch.
        btnRotate_Left.BackgroundImage = New Bitmap(IO.Path.Combine(My.Application.Info.DirectoryPath, "icons", "new icons", "rotate-counterclockwise_48x48.png"))
        btnRotate_Right.BackgroundImage = New Bitmap(IO.Path.Combine(My.Application.Info.DirectoryPath, "icons", "new icons", "rotate-clockwise_48x48.png"))
        btnBorderRemovalDecrement.BackgroundImage = New Bitmap(IO.Path.Combine(My.Application.Info.DirectoryPath, "icons", "new icons", "remove_less_border_48x48.png"))
        btnBorderRemovalIncrement.BackgroundImage = New Bitmap(IO.Path.Combine(My.Application.Info.DirectoryPath, "icons", "new icons", "remove_more_border_48x48.png"))
        btnBorderRemovalReset.BackgroundImage = New Bitmap(IO.Path.Combine(My.Application.Info.DirectoryPath, "icons", "new icons", "remove_no_border_48x48.png"))

        btnRotate_Left.BackgroundImageLayout = ImageLayout.Zoom
        btnRotate_Right.BackgroundImageLayout = ImageLayout.Zoom
        btnBorderRemovalDecrement.BackgroundImageLayout = ImageLayout.Zoom
        btnBorderRemovalIncrement.BackgroundImageLayout = ImageLayout.Zoom
        btnBorderRemovalReset.BackgroundImageLayout = ImageLayout.Zoom

        btnRotate_Left.FlatStyle = FlatStyle.Flat
        btnRotate_Right.FlatStyle = FlatStyle.Flat
        btnBorderRemovalDecrement.FlatStyle = FlatStyle.Flat
        btnBorderRemovalIncrement.FlatStyle = FlatStyle.Flat
        btnBorderRemovalReset.FlatStyle = FlatStyle.Flat

        btnRotate_Left.FlatAppearance.BorderSize = 0
        btnRotate_Right.FlatAppearance.BorderSize = 0
        btnBorderRemovalDecrement.FlatAppearance.BorderSize = 0
        btnBorderRemovalIncrement.FlatAppearance.BorderSize = 0
        btnBorderRemovalReset.FlatAppearance.BorderSize = 0

        btnRotate_Left.Margin = New Padding(2)
        btnRotate_Right.Margin = New Padding(2)
        btnBorderRemovalDecrement.Margin = New Padding(2)
        btnBorderRemovalIncrement.Margin = New Padding(2)
        btnBorderRemovalReset.Margin = New Padding(2)

        ' The image box sits in its own panel whose Tag holds a ViewerItemData, so the panel's
        ' SizeChanged handler can find the image box from the sender alone.
        Dim aPan As New Panel
        Dim aImageBox As New Cyotek.Windows.Forms.ImageBox
        aImageBox.Dock = DockStyle.Fill
        aPan.Controls.Add(aImageBox)
        Dim aViewerData As New ViewerItemData
        aViewerData.aImageBox = aImageBox
        aPan.Tag = aViewerData

        aImageBox.SizeMode = ImageBoxSizeMode.Normal
        aImageBox.ZoomToFit()

        m_ImageBox = aImageBox

        'context menü
        If m_ContextMenu IsNot Nothing Then
            m_ContextMenu.Dispose()
            m_ContextMenu = Nothing
        End If
        m_ContextMenu = New ContextMenuStrip

        Dim strMenutextCopy As String
        Dim strMenutextRotateLeft As String
        Dim strMenutextRotateRight As String
        Dim strMenutextCut As String
        Dim strMenutextReset As String

        strMenutextCopy = m_clsLanguage.GetText("docviewer_contextmenu_copy_to_clipboard", "Copy to clipboard")
        strMenutextRotateLeft = m_clsLanguage.GetText("docviewer_contextmenu_rotate_left", "Rotate left")
        strMenutextRotateRight = m_clsLanguage.GetText("docviewer_contextmenu_rotate_right", "Rotate right")
        strMenutextCut = m_clsLanguage.GetText("docviewer_contextmenu_cut_page", "Cut page")
        strMenutextReset = m_clsLanguage.GetText("docviewer_contextmenu_reset_cut_operation", "Reset cut operation")

        ' The item order matters: m_ContextMenu_Opening enables "Cut page" and "Reset cut
        ' operation" by their positions 5 and 6, and the separators count as items.
        m_ContextMenu.Items.Add(strMenutextCopy, Nothing, AddressOf Context_Menu_CopyToClipboard_Click)
        m_ContextMenu.Items.Add(New ToolStripSeparator)
        m_ContextMenu.Items.Add(strMenutextRotateLeft, Nothing, AddressOf Context_Menu_RotateLeft)
        m_ContextMenu.Items.Add(strMenutextRotateRight, Nothing, AddressOf Context_Menu_RotateRight)
        m_ContextMenu.Items.Add(New ToolStripSeparator)
        m_ContextMenu.Items.Add(strMenutextCut, Nothing, AddressOf Context_Menu_CutPage)
        m_ContextMenu.Items.Add(strMenutextReset, Nothing, AddressOf Context_Menu_CutPage_Reset)

        m_ImageBox.ContextMenuStrip = m_ContextMenu

        aLayoutPanel.Controls.Add(aPan, 0, 0)

        m_ImageBox.BorderStyle = BorderStyle.None

        m_ImageBox.Margin = New Padding(0)
        aPan.Dock = DockStyle.Fill
        If aPanel Is Nothing Then
            frmPageView.Controls.Add(aLayoutPanel)
        Else
            aPanel.Controls.Add(aLayoutPanel)
        End If

        m_Listview.View = View.LargeIcon
        m_Listview.Alignment = ListViewAlignment.Left

        Dim pageList As List(Of PageInformation)
        pageList = Int_GetPageIds(m_toolboxHelper, m_strDocIdentifier)

        ' Without a host image list, the viewer renders its own thumbnails: one PREVIEW8 image per
        ' page, drawn into a fresh square bitmap and stored under the page identifier as key. The
        ' ImageList scales each one to 64 x 64.
        If m_HostImageList Is Nothing Then

            Dim aImageList As New ImageList
            aImageList.ColorDepth = ColorDepth.Depth24Bit
            aImageList.ImageSize = New Size(64, 64)
            m_Listview.LargeImageList = aImageList
            m_Listview.SmallImageList = aImageList
            m_Listview.TileSize = New Size(120, 120)

            ' LVM_SETICONSPACING takes the horizontal spacing in the low word of lParam and the
            ' vertical spacing in the high word, so &H640078 gives 120 pixels across and 100
            ' pixels down between icons.
            SendMessage(m_Listview.Handle, LVM_SETICONSPACING, 0, &H640078)

            For i = 0 To pageList.Count - 1

                Dim aBitmap As New Bitmap(m_iThumbSize, m_iThumbSize, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                Int_GetPageImage(m_toolboxHelper, _
                                 pageList(i).strPageIdentifier, _
                                 "PREVIEW8", _
                                 aBitmap, _
                                 Color.FromArgb(223, 223, 223))
                aImageList.Images.Add(pageList(i).strPageIdentifier, aBitmap)

                Dim lvi As ListViewItem
                ' The item text is the one-based page number, so the first page shows "1".
                lvi = m_Listview.Items.Add(i + 1)

                lvi.ImageKey = pageList(i).strPageIdentifier

                Dim viewerData As New ViewerItemData
                viewerData.aListview = m_Listview
                viewerData.aImageBox = aImageBox
                viewerData.strPageID = pageList(i).strPageIdentifier
                viewerData.strPageID_Left = ""
                viewerData.strPageID_Right = ""
                lvi.Tag = viewerData

            Next

        Else

            ' With a host image list, no previews are rendered here; items only set ImageKey, so a
            ' page missing from that list shows no icon.
            m_Listview.LargeImageList = m_HostImageList
            m_Listview.SmallImageList = m_HostImageList
            m_Listview.TileSize = New Size(120, 120)

            SendMessage(m_Listview.Handle, LVM_SETICONSPACING, 0, &H640078)

            For i = 0 To pageList.Count - 1

                Dim lvi As ListViewItem
                lvi = m_Listview.Items.Add(i + 1)
                AppendItem(pageList(i).strPageIdentifier, lvi)

            Next

        End If

        ' The handlers are attached after the list is filled, so adding items fires nothing, but
        ' the selection made below does load the chosen page.
        AddHandler m_Listview.SelectedIndexChanged, AddressOf listview_selectedindexchanged
        AddHandler aPan.SizeChanged, AddressOf viewer_panel_sizechanged

        If aPanel Is Nothing Then
            frmPageView.KeyPreview = True
        End If

        ' A one-page document needs no thumbnail strip, so row 2 is collapsed.
        If pageList.Count = 1 Then
            aLayoutPanel.RowStyles.Item(2).Height = 0
        End If

        viewer_DoResize(aPan, aImageBox)

        If m_Listview.Items.Count > 0 Then

            ' iSelectedPageIndex must lie in 0 to Items.Count - 1, otherwise Items throws. Setting
            ' Selected raises SelectedIndexChanged, which loads the full page and sets the current
            ' identifier and index.
            m_Listview.Items(iSelectedPageIndex).Selected = True
            m_Listview.EnsureVisible(iSelectedPageIndex)

        Else

            ' With no pages, the image box is hidden and a large label fills its panel; the flag
            ' tells AppendItem to reveal the image box again.
            aImageBox.Visible = False

            Dim l As New Label
            l.Text = m_clsLanguage.GetText("docviewer_empty_document_label", "empty document")
            aPan.Controls.Add(l)
            l.Dock = DockStyle.Fill
            l.AutoSize = False
            l.TextAlign = ContentAlignment.MiddleCenter
            l.Font = New Font("Segoe UI", 28, FontStyle.Bold)

            Me.m_bLabelNoDocument = True

        End If

        If aPanel Is Nothing Then
            ' ShowDialog blocks until the form is closed or hidden, for example by Escape in
            ' HandleForm_KeyDown; the list view and layout are then torn down. In panel mode, the
            ' controls stay live inside the host panel.
            frmPageView.ShowDialog(m_frmMainForm)
            frmPageView.Hide()
            frmPageView.Close()
            m_Listview.Dispose()
            aLayoutPanel.Dispose()
        End If

        If aPanel Is Nothing Then
            frmPageView.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Win32 SendMessage from user32, used only to send LVM_SETICONSPACING to the list view's
    ''' window handle.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Private Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    Private Const LVM_FIRST As Int32 = &H1000
    ''' <summary>
    ''' Standard list-view message number: LVM_FIRST is &amp;H1000, so this is &amp;H1035.
    ''' </summary>
    Private Const LVM_SETICONSPACING As Int32 = LVM_FIRST + 53

    ''' <summary>
    ''' Recreated by each LaunchViewWindow; every ViewerItemData in the item Tags refers to it.
    ''' </summary>
    Private m_Listview As ListView

    ''' <summary>
    ''' Adds a page after the existing items, for example while pages arrive one by one. It relies
    ''' on a list view from an earlier launch, and only sets the image key, so with the viewer's own
    ''' image list no thumbnail is rendered for it.
    ''' </summary>
    Public Sub AppendItem(strPageIdentifier As String)

        Dim lvi As ListViewItem
        ' The label text is the item count before adding plus one, which equals the new item's
        ' 1-based page number.
        lvi = m_Listview.Items.Add(m_Listview.Items.Count + 1)
        Me.AppendItem(strPageIdentifier, lvi)

    End Sub

    ''' <summary>
    ''' Switches rectangle selection on the image box on or off. Removing the Selected handler
    ''' first, which is harmless when it is not attached, keeps repeated enabling from attaching it
    ''' twice. Does nothing before the first launch.
    ''' </summary>
    Public Sub ToggleSelectionMode(bEnabled As Boolean)

        If m_ImageBox Is Nothing Then
            Exit Sub
        End If

        RemoveHandler m_ImageBox.Selected, AddressOf Handle_ImageBox_Selected

        If bEnabled Then

            m_ImageBox.SelectionMode = ImageBoxSelectionMode.Rectangle
            ' While cutting is active, the surrounding panel and image border take the selection
            ' colour as a visual cue; disabling restores the grey used elsewhere.
            m_ImageBox.Parent.BackColor = m_ImageBox.SelectionColor
            m_ImageBox.ImageBorderStyle = ImageBoxBorderStyle.FixedSingleGlowShadow
            m_ImageBox.ImageBorderColor = m_ImageBox.SelectionColor
            AddHandler m_ImageBox.Selected, AddressOf Handle_ImageBox_Selected

        Else

            m_ImageBox.SelectionMode = ImageBoxSelectionMode.None
            m_ImageBox.SelectNone()
            m_ImageBox.Parent.BackColor = Color.FromArgb(221, 221, 221)
            m_ImageBox.ImageBorderStyle = ImageBoxBorderStyle.None
            m_ImageBox.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Runs when a rectangle selection is finished. The rectangle is kept at least 16 pixels inside
    ''' every image edge, and each side is rounded to the nearest multiple of 32. The region is
    ''' shown in a preview dialog, and on OK the cut is reported with PageEditCut_Rectangle and the
    ''' page reloaded. The selection is compared with the image size, so it is handled in image
    ''' pixels.
    ''' </summary>
    Private Sub Handle_ImageBox_Selected(sender As Object, e As EventArgs)
        If m_ImageBox.SelectionRegion <> New RectangleF Then
            If m_ImageBox.SelectionRegion.Width > 0 Then
                Dim rc As RectangleF = m_ImageBox.SelectionRegion
                ' Clamping: a selection starting at X = 5 is moved to X = 16, and one reaching
                ' past Width - 16 has its width cut so its right side lands 16 pixels from the
                ' edge.
                If rc.Left < 16 Then
                    rc.X = 16
                End If
                If rc.Top < 16 Then
                    rc.Y = 16
                End If
                If rc.Left + rc.Width > m_ImageBox.Image.Width - 16 Then
                    rc.Width = m_ImageBox.Image.Width - rc.Left - 16
                End If
                If rc.Top + rc.Height > m_ImageBox.Image.Height - 16 Then
                    rc.Height = (m_ImageBox.Image.Height - 16) - rc.Top
                End If

                ' Anything not over 32 pixels both ways is ignored apart from the "Cut" event
                ' raised in the Else branch.
                If rc.Width > 32 And rc.Height > 32 Then

                    Dim aIntWidth As Integer
                    Dim aIntHeight As Integer
                    aIntWidth = rc.Width
                    aIntHeight = rc.Height

                    Dim iCorrectWidth As Integer = aIntWidth
                    Dim iCorrectHeight As Integer = aIntHeight

                    ' Rounding to the nearest multiple of 32: a width of 100 has remainder 4 and
                    ' becomes 96, while a width of 120 has remainder 24 and becomes 128. Exact
                    ' multiples stay unchanged.
                    If aIntWidth Mod 32 <> 0 Then
                        If aIntWidth Mod 32 < 16 Then
                            iCorrectWidth = aIntWidth - aIntWidth Mod 32
                        Else
                            iCorrectWidth = aIntWidth + (32 - aIntWidth Mod 32)
                        End If
                    End If

                    If aIntHeight Mod 32 <> 0 Then
                        If aIntHeight Mod 32 < 16 Then
                            iCorrectHeight = aIntHeight - aIntHeight Mod 32
                        Else
                            iCorrectHeight = aIntHeight + (32 - aIntHeight Mod 32)
                        End If
                    End If

                    rc.Width = iCorrectWidth
                    rc.Height = iCorrectHeight

                    ' The crop is copied into its own bitmap so the preview dialog never touches
                    ' the page image; the Using block disposes it after the dialog has been
                    ' disposed.
                    Using aBitmap As New Bitmap(rc.Width, rc.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

                        Using aGraphics As Graphics = Graphics.FromImage(aBitmap)
                            aGraphics.DrawImage(m_ImageBox.Image, aBitmap.GetBounds(GraphicsUnit.Pixel), New RectangleF(rc.X, rc.Y, rc.Width, rc.Height), GraphicsUnit.Pixel)
                        End Using

                        Dim frm As New frmCutResult
                        frm.ImageBox1.Image = aBitmap
                        frm.ImageBox1.ZoomToFit()

                        frm.Text = m_clsLanguage.GetText("frm_cut_result_title", "Cut result preview")
                        frm.Button1.Text = m_clsLanguage.GetText("frm_cut_result_button_ok", "OK")
                        frm.Button2.Text = m_clsLanguage.GetText("frm_cut_result_button_cancel", "Cancel")

                        ' The dialog is modal; its m_bOK field is read after it returns and
                        ' decides whether the cut goes ahead.
                        frm.ShowDialog(m_frmMainForm)

                        Dim bDoCut As Boolean
                        bDoCut = False

                        If frm.m_bOK Then
                            bDoCut = True
                        End If

                        frm.Hide()
                        frm.Close()
                        frm.Dispose()

                        Dim aTemptoolCorrectedSelectionArea As RectangleF = rc

                        ' "Cut" is raised with empty identifiers and value 0 whether the preview
                        ' was accepted or cancelled; the string "0" is converted to the Integer
                        ' parameter.
                        RaiseEvent PageEditCommand("Cut", "", "", 0, "0")

                        If bDoCut Then

                            ' Sends the image size along with the rounded rectangle, so handlers
                            ' receive the page's dimensions in image pixels; the page is then
                            ' reloaded to show the handler's result.
                            RaiseEvent PageEditCut_Rectangle(m_strDocIdentifier, m_strCurrentPageIdentifier, m_ImageBox.Image.Width, m_ImageBox.Image.Height, aTemptoolCorrectedSelectionArea)

                            If m_Listview.SelectedItems.Count = 1 Then

                                If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                                    Dim aViewerData As ViewerItemData
                                    aViewerData = m_Listview.SelectedItems(0).Tag

                                    Me.RefreshCurrentPageView(aViewerData)

                                End If

                            End If

                        End If

                    End Using

                Else
                    RaiseEvent PageEditCommand("Cut", "", "", 0, "0")
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns the image box's current selection as is, without the clamping and rounding that
    ''' Handle_ImageBox_Selected applies.
    ''' </summary>
    Public Function GetSelection() As RectangleF
        Return m_ImageBox.SelectionRegion
    End Function

    ''' <summary>
    ''' Sets a list item's image key and Tag data, pointing it at the current list view and image
    ''' box. The first page added to an empty-document view makes the image box visible and puts it
    ''' in front of the label in the same panel.
    ''' </summary>
    Private Sub AppendItem(strPageIdentifier As String, ByRef lvi As ListViewItem)

        If m_bLabelNoDocument Then
            m_bLabelNoDocument = False
            m_ImageBox.Visible = True
            m_ImageBox.BringToFront()
        End If

        lvi.ImageKey = strPageIdentifier

        Dim viewerData As New ViewerItemData
        viewerData.aListview = m_Listview
        viewerData.aImageBox = m_ImageBox
        viewerData.strPageID = strPageIdentifier
        viewerData.strPageID_Left = ""
        viewerData.strPageID_Right = ""
        lvi.Tag = viewerData

    End Sub

    'Buttons für Seiten drehen

    Private Sub Handler_RotateLeft_Clicked()

        ' RaiseEvent calls the handlers synchronously, so by the time the page is reloaded below,
        ' the host has already applied the rotation. The same order holds in every edit handler
        ' that follows.
        RaiseEvent PageEditCommand("RotateLeft90", m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, -1)

        If m_Listview.SelectedItems.Count = 1 Then
            If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                Dim aViewerData As ViewerItemData
                aViewerData = m_Listview.SelectedItems(0).Tag
                Me.RefreshCurrentPageView(aViewerData)

            End If

        End If

    End Sub

    Private Sub Handler_RotateRight_Clicked()

        RaiseEvent PageEditCommand("RotateRight90", m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, -1)

        If m_Listview.SelectedItems.Count = 1 Then
            If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                Dim aViewerData As ViewerItemData
                aViewerData = m_Listview.SelectedItems(0).Tag
                Me.RefreshCurrentPageView(aViewerData)

            End If

        End If

    End Sub

    Private Sub Handler_BorderRemovalDecrement_Clicked()

        RaiseEvent PageEditCommand("BorderRemovalDecrement", m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, -1)

        If m_Listview.SelectedItems.Count = 1 Then
            If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                Dim aViewerData As ViewerItemData
                aViewerData = m_Listview.SelectedItems(0).Tag
                Me.RefreshCurrentPageView(aViewerData)

            End If

        End If

    End Sub

    Private Sub Handler_BorderRemovalIncrement_Clicked()

        RaiseEvent PageEditCommand("BorderRemovalIncrement", m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, -1)

        If m_Listview.SelectedItems.Count = 1 Then
            If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                Dim aViewerData As ViewerItemData
                aViewerData = m_Listview.SelectedItems(0).Tag
                Me.RefreshCurrentPageView(aViewerData)

            End If

        End If

    End Sub

    Private Sub Handler_BorderRemovalReset_Clicked()

        RaiseEvent PageEditCommand("BorderRemovalReset", m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, -1)

        If m_Listview.SelectedItems.Count = 1 Then
            If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                Dim aViewerData As ViewerItemData
                aViewerData = m_Listview.SelectedItems(0).Tag
                Me.RefreshCurrentPageView(aViewerData)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Called once after launch and again from the image panel's SizeChanged handler with the panel
    ''' and its image box.
    ''' </summary>
    Private Sub viewer_DoResize(ByRef aPanel As Panel, ByRef aImagebox As Cyotek.Windows.Forms.ImageBox)

    End Sub

    ''' <summary>
    ''' Finds the image box through the ViewerItemData stored in the panel's Tag during
    ''' LaunchViewWindow; the sender must be that panel.
    ''' </summary>
    Private Sub viewer_panel_sizechanged(sender As Object, e As EventArgs)

        Dim aPanel As Panel
        aPanel = sender

        Dim aVIt As ViewerItemData
        aVIt = aPanel.Tag

        viewer_DoResize(aPanel, aVIt.aImageBox)

    End Sub

    ''' <summary>
    ''' Shows the page with the given identifier and selects its list item. Each change to Selected
    ''' raises SelectedIndexChanged, so deselecting briefly clears the current identifier, and
    ''' selecting the matching item reloads the page through the private overload. This method then
    ''' loads the FULL image once more, without zoom-to-fit. An unknown identifier leaves nothing
    ''' selected, and the image box shows whatever the helper produced for it.
    ''' </summary>
    Public Sub RefreshCurrentPageView(ByVal strPageIdentifier As String)
        If m_ImageBox.Image IsNot Nothing Then
            m_ImageBox.Image.Dispose()
        End If

        For Each itm As ListViewItem In Me.m_Listview.Items

            itm.Selected = False

            If itm.Tag IsNot Nothing Then

                Dim aVIt As ViewerItemData
                aVIt = itm.Tag

                If aVIt.strPageID = strPageIdentifier Then
                    itm.Selected = True
                End If

            End If

        Next

        Dim aImage As Bitmap
        aImage = Nothing
        Me.Int_GetPageImage(m_toolboxHelper, _
                            strPageIdentifier, _
                            "FULL", _
                            aImage, _
                           Color.FromArgb(223, 223, 223))

        ' The image box gets a clone, and the fetched bitmap is disposed, so the box owns its own
        ' copy.
        If aImage IsNot Nothing Then
            m_ImageBox.Image = aImage.Clone()
            aImage.Dispose()
        Else
            m_ImageBox.Image = Nothing
        End If

        m_ImageBox.Refresh()


        Me.m_strCurrentPageIdentifier = strPageIdentifier

    End Sub

    ''' <summary>
    ''' Reloads the FULL image for the page in the given item data, zooms it to fit and records it
    ''' as the current page. The background and both grid colours are set to one grey, so
    ''' transparent or uncovered areas show as plain grey instead of a checkerboard.
    ''' </summary>
    Private Sub RefreshCurrentPageView(ByRef aViewerData As ViewerItemData)

        If aViewerData.aImageBox.Image IsNot Nothing Then
            aViewerData.aImageBox.Image.Dispose()
        End If

        Dim aImage As Bitmap
        aImage = Nothing
        Me.Int_GetPageImage(m_toolboxHelper, _
                            aViewerData.strPageID, _
                            "FULL", _
                            aImage, _
                            Color.FromArgb(223, 223, 223))

        aViewerData.aImageBox.BackColor = Color.FromArgb(223, 223, 223)
        aViewerData.aImageBox.GridColor = Color.FromArgb(223, 223, 223)
        aViewerData.aImageBox.GridColorAlternate = Color.FromArgb(223, 223, 223)
        If aImage IsNot Nothing Then
            aViewerData.aImageBox.Image = aImage.Clone()
        Else
            aViewerData.aImageBox.Image = Nothing
        End If

        aViewerData.aImageBox.ZoomToFit()
        aViewerData.aImageBox.Refresh()

        Me.m_strCurrentPageIdentifier = aViewerData.strPageID

        If aImage IsNot Nothing Then
            aImage.Dispose()
        End If

    End Sub


    ''' <summary>
    ''' With MultiSelect off, a selection change arrives as a deselect event with no items followed
    ''' by a select event with one item. The first resets the current identifier and index, and the
    ''' second loads the page and sets the index. The item Tag is expected to hold a ViewerItemData.
    ''' </summary>
    Private Sub listview_selectedindexchanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim aListview As ListView
        aListview = sender

        If aListview.SelectedItems.Count = 1 Then

            Dim aViewerData As ViewerItemData
            aViewerData = aListview.SelectedItems(0).Tag
            Me.RefreshCurrentPageView(aViewerData)
            m_iCurrentPageIndex = aListview.SelectedIndices(0)

        Else

            m_strCurrentPageIdentifier = ""
            m_iCurrentPageIndex = -1

        End If

    End Sub

    ''' <summary>
    ''' Keyboard shortcuts for form mode only, and only while exactly one page is selected. Escape
    ''' hides the form, which ends ShowDialog; plus, numpad plus and F8 increase border removal;
    ''' minus and F7 decrease it; 0 without Ctrl resets it; Left and Right move between pages.
    ''' </summary>
    Private Sub HandleForm_KeyDown(sender As Object, e As KeyEventArgs)
        If m_Listview.SelectedIndices.Count = 1 Then

            Dim iCurrentlySelectedIndex As Integer = m_Listview.SelectedIndices(0)

            If e.KeyCode = Keys.Escape Then

                Dim aForm As Form
                aForm = sender
                aForm.Hide()

            ElseIf e.KeyCode = Keys.Add Or _
                   e.KeyCode = Keys.Oemplus Or _
                   e.KeyCode = Keys.F8 Then

                Handler_BorderRemovalIncrement_Clicked()

            ElseIf e.KeyCode = Keys.Subtract Or _
                   e.KeyCode = Keys.OemMinus Or _
                   e.KeyCode = Keys.F7 Then

                Handler_BorderRemovalDecrement_Clicked()

            ElseIf (e.KeyCode = Keys.NumPad0 Or e.KeyCode = Keys.D0) And Not e.Control Then

                Handler_BorderRemovalReset_Clicked()

            ElseIf e.KeyCode = Keys.Left Then

                ' Moves the selection by hand and marks the key handled; at the first or last
                ' page, the key is consumed without moving.
                If iCurrentlySelectedIndex > 0 Then

                    m_Listview.Items(iCurrentlySelectedIndex).Selected = False
                    m_Listview.Items(iCurrentlySelectedIndex - 1).Selected = True
                    m_Listview.EnsureVisible(iCurrentlySelectedIndex - 1)

                End If

                e.Handled = True

            ElseIf e.KeyCode = Keys.Right Then

                If iCurrentlySelectedIndex < m_Listview.Items.Count - 1 Then

                    m_Listview.Items(iCurrentlySelectedIndex).Selected = False
                    m_Listview.Items(iCurrentlySelectedIndex + 1).Selected = True
                    m_Listview.EnsureVisible(iCurrentlySelectedIndex + 1)

                End If

                e.Handled = True

            ElseIf e.KeyCode = Keys.F5 Then

                ' F5 and F6 raise PageEditCommand with 0 and 1 as the command argument, then
                ' reload the selected page like the edit buttons do.
                RaiseEvent PageEditCommand(0, m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, -1)

                If m_Listview.SelectedItems.Count = 1 Then

                    If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                        Dim aViewerData As ViewerItemData
                        aViewerData = m_Listview.SelectedItems(0).Tag
                        Me.RefreshCurrentPageView(aViewerData)

                    End If

                End If

            ElseIf e.KeyCode = Keys.F6 Then

                RaiseEvent PageEditCommand(1, m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, -1)

                If m_Listview.SelectedItems.Count = 1 Then

                    If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                        Dim aViewerData As ViewerItemData
                        aViewerData = m_Listview.SelectedItems(0).Tag
                        Me.RefreshCurrentPageView(aViewerData)

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Public entry for host toolbars. Rotation and border commands pass -1 as the value; the three
    ''' "Set" commands pass iValue through; "Cut" with 1 turns rectangle selection on and any other
    ''' value turns it off, without raising an event or reloading. Unknown commands do nothing.
    ''' </summary>
    Public Sub PageCommand(strCommand As String, iValue As Integer)

        Dim bNeedsRefresh As Boolean
        bNeedsRefresh = False

        Select Case strCommand
            Case "RotateLeft90", "RotateRight90", "BorderRemovalDecrement", "BorderRemovalIncrement", "BorderRemovalReset"
                RaiseEvent PageEditCommand(strCommand, m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, -1)
                bNeedsRefresh = True
            Case "RotateLeft1", "RotateRight1"
                RaiseEvent PageEditCommand(strCommand, m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, -1)
                bNeedsRefresh = True
            Case "GammaCorrectionSet", "SaturationSet", "BorderRemovalSet"
                RaiseEvent PageEditCommand(strCommand, m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, iValue)
                bNeedsRefresh = True
            Case "Cut"
                If iValue = 1 Then
                    ToggleSelectionMode(True)
                Else
                    ToggleSelectionMode(False)
                End If
        End Select

        ' After an edit, the selected page is reloaded. If more than one item were selected, the
        ' last item is selected and made visible first, and the first selected item's page is
        ' reloaded.
        If bNeedsRefresh Then
            If m_Listview.SelectedItems.Count = 1 Then

                If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                    Dim aViewerData As ViewerItemData
                    aViewerData = m_Listview.SelectedItems(0).Tag
                    Me.RefreshCurrentPageView(aViewerData)

                End If

            ElseIf m_Listview.SelectedItems.Count > 1 Then

                m_Listview.Items(m_Listview.Items.Count - 1).EnsureVisible()
                m_Listview.Items(m_Listview.Items.Count - 1).Focused = True
                m_Listview.Items(m_Listview.Items.Count - 1).Selected = True

                If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                    Dim aViewerData As ViewerItemData
                    aViewerData = m_Listview.SelectedItems(0).Tag
                    Me.RefreshCurrentPageView(aViewerData)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Keeps the close button flush with the panel's top-right corner: a 400 pixel wide panel puts
    ''' the 32 pixel button at X = 368.
    ''' </summary>
    Private Sub HandlePanelSizeChanged(sender As Object, e As EventArgs)
        Dim aPanel As Panel
        aPanel = sender
        If m_CloseButton IsNot Nothing Then
            m_CloseButton.Location = New Point(aPanel.Width - m_CloseButton.Width, 0)
        End If
    End Sub

    ''' <summary>
    ''' The viewer does not close itself; it asks the host with a "CloseViewer" command carrying the
    ''' current page data.
    ''' </summary>
    Private Sub m_CloseButton_Click(sender As Object, e As EventArgs) Handles m_CloseButton.Click
        RaiseEvent PageEditCommand("CloseViewer", m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, -1)
    End Sub

    ''' <summary>
    ''' Shows a bitmap supplied by the caller in place of the current page. A clone is shown, so the
    ''' caller keeps ownership of its bitmap. The list and the current page identifier are not
    ''' changed.
    ''' </summary>
    Public Sub AddPrescanImage(ByRef aBitmap As Bitmap)

        If m_ImageBox.Image IsNot Nothing Then
            m_ImageBox.Image.Dispose()
        End If

        m_ImageBox.Visible = True
        m_ImageBox.BringToFront()

        m_ImageBox.Image = aBitmap.Clone()
        m_ImageBox.ZoomToFit()
        m_ImageBox.Refresh()

    End Sub

    ''' <summary>
    ''' Stops the image box from acting on Left and Right itself; in form mode, the form's key
    ''' preview has already used these keys for page navigation.
    ''' </summary>
    Private Sub m_ImageBox_KeyDown(sender As Object, e As KeyEventArgs) Handles m_ImageBox.KeyDown

        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Then
            e.SuppressKeyPress = True
            e.Handled = True
        End If

    End Sub

    Private Sub m_ContextMenu_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles m_ContextMenu.ItemClicked

    End Sub

    Private Sub Context_Menu_CopyToClipboard_Click()

    End Sub
    Private Sub Context_Menu_RotateLeft()

        ' The context menu rotations pass 0 as the value, where the buttons pass -1; otherwise
        ' they follow the same raise-then-reload order.
        RaiseEvent PageEditCommand("RotateLeft90", m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, 0)


        If m_Listview.SelectedItems.Count = 1 Then
            If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                Dim aViewerData As ViewerItemData
                aViewerData = m_Listview.SelectedItems(0).Tag
                Me.RefreshCurrentPageView(aViewerData)

            End If

        End If


    End Sub
    Private Sub Context_Menu_RotateRight()

        RaiseEvent PageEditCommand("RotateRight90", m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, 0)

        If m_Listview.SelectedItems.Count = 1 Then
            If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                Dim aViewerData As ViewerItemData
                aViewerData = m_Listview.SelectedItems(0).Tag
                Me.RefreshCurrentPageView(aViewerData)

            End If

        End If

    End Sub

    Private Sub Context_Menu_CutPage()

        ' "Cut page" raises "Cut" with value 1, then reloads the selected page.
        RaiseEvent PageEditCommand("Cut", m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, 1)

        If m_Listview.SelectedItems.Count = 1 Then
            If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                Dim aViewerData As ViewerItemData
                aViewerData = m_Listview.SelectedItems(0).Tag
                Me.RefreshCurrentPageView(aViewerData)

            End If

        End If

    End Sub
    ''' <summary>
    ''' Undoes a cut: raises "Cut" with value 0, then reports an all-zero rectangle with the current
    ''' image size. It reads the image's size, which is safe from the menu because
    ''' m_ContextMenu_Opening enables this entry only while an image is shown.
    ''' </summary>
    Private Sub Context_Menu_CutPage_Reset()

        RaiseEvent PageEditCommand("Cut", m_strDocIdentifier, m_strCurrentPageIdentifier, m_iCurrentPageIndex, 0)

        RaiseEvent PageEditCut_Rectangle(m_strDocIdentifier, m_strCurrentPageIdentifier, m_ImageBox.Image.Width, m_ImageBox.Image.Height, New RectangleF(0, 0, 0, 0))


        If m_Listview.SelectedItems.Count = 1 Then
            If m_Listview.SelectedItems(0).Tag IsNot Nothing Then

                Dim aViewerData As ViewerItemData
                aViewerData = m_Listview.SelectedItems(0).Tag
                Me.RefreshCurrentPageView(aViewerData)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Enables the cut entries (items 5 and 6) from a status string the host fills through
    ''' QueryPageImportStatus. The string starts empty, so without a handler the image checks
    ''' decide. "PDFIMPORT" disables both entries, and "ALREADYCUT" allows only the reset. Otherwise
    ''' cutting needs an image at least 100 pixels in both directions, and reset needs any image.
    ''' </summary>
    Private Sub m_ContextMenu_Opening(sender As Object, e As CancelEventArgs) Handles m_ContextMenu.Opening

        Dim strPageStatus As String
        strPageStatus = ""

        RaiseEvent QueryPageImportStatus(m_strCurrentPageIdentifier, strPageStatus)

        If strPageStatus.Contains("PDFIMPORT") Then
            m_ContextMenu.Items.Item(5).Enabled = False
            m_ContextMenu.Items.Item(6).Enabled = False
        ElseIf strPageStatus.Contains("ALREADYCUT") Then
            m_ContextMenu.Items.Item(5).Enabled = False
            m_ContextMenu.Items.Item(6).Enabled = m_ImageBox.Image IsNot Nothing
        Else
            If m_ImageBox.Image IsNot Nothing Then

                If m_ImageBox.Image.Width < 100 Or m_ImageBox.Image.Height < 100 Then
                    m_ContextMenu.Items.Item(5).Enabled = False
                Else
                    m_ContextMenu.Items.Item(5).Enabled = True
                End If

                m_ContextMenu.Items.Item(6).Enabled = True
            Else
                m_ContextMenu.Items.Item(5).Enabled = False
                m_ContextMenu.Items.Item(6).Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Raised for every edit request, including "CloseViewer". The page identifier and index are
    ''' the current ones, and iEditValue is -1, 0, 1 or a host-supplied value depending on the
    ''' source.
    ''' </summary>
    Public Event PageEditCommand(strEditCommand As String, _
                                 strDocIdentifier As String, _
                                 strCurrentPageIdentifier As String, _
                                 iCurrentPageIndex As Integer, _
                                 iEditValue As Integer)

    ''' <summary>
    ''' Reports a confirmed cut with the rectangle in image pixels, or an all-zero rectangle for a
    ''' reset.
    ''' </summary>
    Public Event PageEditCut_Rectangle(strDocIdentifier As String, _
                                       strPageIdentifier As String, _
                                       iImageWidth As Integer, _
                                       iImageHeight As Integer, _
                                       aCutRectangle As RectangleF)

    ''' <summary>
    ''' strPageStatus is passed ByRef so a handler can write the page's status back; the context
    ''' menu then searches it for "PDFIMPORT" and "ALREADYCUT".
    ''' </summary>
    Public Event QueryPageImportStatus(ByVal strPageIdentifier As String, _
                                       ByRef strPageStatus As String)

End Class
