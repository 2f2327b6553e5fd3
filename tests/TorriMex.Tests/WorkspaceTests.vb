' The workspace jobs of TorriMex (scan, documents, viewer, export, favourites, print,
' mail), each run through Form1 and MultiDok as the program joins them (the shared main window of
' TorriMexApp, camera and engine opened behind their licence checks).
Imports System.IO
Imports System.Runtime.InteropServices
Imports Xunit
Imports Btn = TorriMex.MyAutoscanRibbon.ButtonIdentifier

Public Class WorkspaceTests

    Private ReadOnly F As Form1 = TorriMexApp.Start()
    Private ReadOnly TB As ToolboxHelper = FieldOf(Of ToolboxHelper)(F, "m_toolboxHelper")
    Private ReadOnly MD As MultiDok = FieldOf(Of MultiDok)(F, "m_MultiDok")

    Public Sub New()
        ' a dialog that ends by Hide() under Mono leaves the main window disabled (see frmTrashboxRestore)
        Assert.True(F.Enabled, "the main window was left disabled by an earlier dialog")
    End Sub

    Private Function Items() As List(Of MultiDokItem)
        Return FieldOf(Of List(Of MultiDokItem))(MD, "m_lstDocuments")
    End Function

    Private Function Item(docId As String) As MultiDokItem
        Return Items().First(Function(i) i.DocumentIdentifier = docId)
    End Function

    Private Function DocIds() As List(Of String)
        Dim ids As New List(Of String)
        For i As Integer = 0 To TB.GetDocCount_Archive() - 1
            Dim id As String = ""
            TB.GetDocumentName_Archive(i, id)
            ids.Add(id)
        Next
        Return ids
    End Function

    Private Sub Ribbon(b As Btn)
        CallOf(F, "MyAutoscanRibbon1_ButtonClicked", b)
        Pump(200)
    End Sub

    Private Sub Key(k As Keys)
        CallOf(F, "Form1_KeyUp", F, New KeyEventArgs(k))
        Pump(200)
    End Sub

    ''' <summary>Enter (new document), then one page as the Scan button scans it; returns the document's identifier.</summary>
    Private Function Scan() As String
        Key(Keys.Enter)
        Dim before As Dictionary(Of String, Integer) = DocIds().ToDictionary(Function(d) d, Function(d) TB.GetPageCount_Archive(d))
        Dim grown As Func(Of String) = Function() DocIds().FirstOrDefault(Function(d) TB.GetPageCount_Archive(d) > If(before.ContainsKey(d), before(d), 0))
        F.Btn_Scan.PerformClick()
        Assert.True(WaitFor(Function() grown() IsNot Nothing, 15000), "scan did not arrive " & String.Join(",", {"m_bLockSnapshot", "m_bLockEvents", "m_bScanRunning", "m_bFormClosing"}.Select(Function(n) n & "=" & FieldOf(Of Boolean)(F, n))) & F.Btn_Scan.Enabled & F.Enabled & FieldOf(Of Integer)(F, "m_iLastScanButtonActiveState") & FieldOf(Of Integer)(F, "m_iCamArmStatus") & F.Btn_Scan.Parent.Enabled)
        Pump(300)
        Return grown()
    End Function

    ''' <summary>Checks exactly the given documents in the list (as the user's check boxes do).</summary>
    Private Sub SelectDocs(ParamArray ids() As String)
        MD.ResetAllCheckboxes()
        For Each id As String In ids
            Item(id).CheckboxChecked = True
        Next
        MD.UpdateDocFocus(ids.Last())
        Pump(100)
    End Sub

    ''' <summary>Automatic file naming from the ribbon: DateinamenDlg with the pattern, OK.</summary>
    Private Sub SetFileName(pattern As String)
        AnswerNextWindow("", Sub(d)
                                 CType(d, DateinamenDlg).TB_Dateiname.Text = pattern
                                 CType(d, DateinamenDlg).OK_Button.PerformClick()
                             End Sub)
        Ribbon(Btn.ButtonDocumentName)
        Assert.Equal(pattern, TB.GetSetting("Autoname", ""))
    End Sub

    <Fact>
    Public Sub Scan_OnePageBecomesDocumentWithThumbnailAndCountedName()
        SetFileName("Scan_#007#")
        Dim doc As String = Scan()
        Assert.Equal("Scan_007", TB.GetDocumentName(doc))
        Assert.Equal(1, Item(doc).ListView1.Items.Count)
        Assert.Equal("Scan_#008#", F.MyAutoscanRibbon1.TBox_Sceye_Autoname.Text)
        Dim w, h, dpi, rot As Integer
        TB.GetPageImageInfo(TB.GetPageIds_Archive(doc)(0).strPageIdentifier, "FULL", w, h, dpi, rot)
        Assert.Equal({320, 240}, {w, h})
    End Sub

    <Fact>
    Public Sub Scan_BarcodeNamesDocument()
        TB.SetSetting("BarcodesEnabled", "1")
        SetFileName("Box_#BCD#")
        F.CamControl1.Device.BarcodeResultForTests = "{""barcodes"":[{""type"":""CODE128"",""text"":""4711""}]}"
        Try
            Dim doc As String = Scan()
            Assert.Equal("Box_4711", TB.GetDocumentName(doc))
        Finally
            F.CamControl1.Device.BarcodeResultForTests = ""
            TB.SetSetting("BarcodesEnabled", "0")
        End Try
    End Sub

    ''' <summary>Focuses the document and selects its page (as a click on the thumbnail does).</summary>
    Private Sub SelectPage(doc As String, index As Integer)
        MD.ResetAllCheckboxes()
        MD.UpdateDocFocus(doc)
        Dim lv As ListView = Item(doc).ListView1
        lv.SelectedIndices.Clear()
        lv.Items(index).Selected = True
        Pump(100)
    End Sub

    ''' <summary>Runs the action from the message loop once the condition holds (no nested pumping inside a dialog).</summary>
    Private Sub Later(condition As Func(Of Boolean), action As Action)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               If Not condition() Then Return
                               t.Dispose()
                               action()
                           End Sub
        t.Start()
    End Sub

    Private Function TrashCount() As Integer
        Return TB.GetDocCount_Trashbox()
    End Function

    <Fact>
    Public Sub Documents_MergeSplitRename()
        Dim a As String = Scan(), b As String = Scan()
        SelectDocs(a, b)
        Ribbon(Btn.ButtonDocumentMerge)
        Dim merged As String = DocIds().Single(Function(d) d = a OrElse d = b)
        Assert.Equal(2, TB.GetPageCount_Archive(merged))
        Assert.Equal(2, Item(merged).ListView1.Items.Count)

        SelectPage(merged, 1)
        ' the pointer rests over the top of the document list while the split rebuilds it
        MD.ScrollToItem(Items()(0).DocumentIdentifier, False)
        Cursor.Position = Items()(0).ListView1.PointToScreen(New Point(5, 5))
        Dim failures As Integer = TorriMexApp.Errors.Count
        Ribbon(Btn.ButtonDocumentSplit)
        Assert.Equal(1, TB.GetPageCount_Archive(merged))
        Assert.Equal(DocIds().IndexOf(merged) + 1, DocIds().IndexOf(DocIds().First(Function(d) d <> merged AndAlso Not DocIds().Take(DocIds().IndexOf(merged)).Contains(d) AndAlso TB.GetPageCount_Archive(d) = 1)))

        ' F2: the name becomes editable in the list; Enter stores it
        MD.UpdateDocFocus(merged)
        Key(Keys.F2)
        Dim tb1 As TextBox = Item(merged).TextBox1
        Assert.True(tb1.Visible)
        tb1.Text = "Contract 2026"
        CallOf(Item(merged), "TextBox1_KeyDown", tb1, New KeyEventArgs(Keys.Enter))
        Pump(700)
        Assert.Equal("Contract 2026", TB.GetDocumentName(merged))
        Assert.False(tb1.Visible)
        Assert.Equal(failures, TorriMexApp.Errors.Count)

        ' Split with no document checked or focused changes nothing
        MD.ResetAllCheckboxes()
        MD.UpdateDocFocus("")
        Dim ids As List(Of String) = DocIds()
        Ribbon(Btn.ButtonDocumentSplit)
        Assert.Equal(ids, DocIds())
    End Sub

    <Fact>
    Public Sub Trashbox_DeleteRestoreClearAndFullWarning()
        TB.ClearTrashbox()
        ' names stored Base64-encoded (an archive converted by 002) keep their name through the trash box
        TB.SetSetting("UseBase64", "1")
        Try
            Trashbox_DeleteRestoreClearAndFullWarning_Run()
        Finally
            TB.SetSetting("UseBase64", "0")
        End Try
    End Sub

    Private Sub Trashbox_DeleteRestoreClearAndFullWarning_Run()
        ' restore clicked before the dialog has built its list does nothing
        Using d As New frmTrashboxRestore(FieldOf(Of JustScan.Telratro.ClsLanguage)(F, "m_clsLanguage"), TB, FieldOf(Of clsEasyGUI)(F, "m_EasyGUI"), F)
            CallOf(d, "Button1_Click", d.Button1, EventArgs.Empty)
            Assert.False(d.m_bDocumentsRestored)
        End Using

        Dim a As String = Scan(), b As String = Scan()
        Dim name As String = TB.GetDocumentName(a)
        Dim trash As Integer = TrashCount()
        SelectDocs(a)
        AnswerNextWindow("move to trash")
        Ribbon(Btn.ButtonDeleteDocuments)
        Assert.DoesNotContain(a, DocIds())
        Assert.Equal(trash + 1, TrashCount())
        SelectDocs(b)
        AnswerNextWindow("permanently")
        Ribbon(Btn.ButtonDeleteDocuments)
        Assert.DoesNotContain(b, DocIds())
        Assert.Equal(trash + 1, TrashCount())

        ' the trash box dialog: check the document, restore it
        AnswerNextWindow("", Sub(d)
                                 Later(Function() FieldOf(Of MultiDok)(d, "m_Trashbox_Multidok") IsNot Nothing,
                                      Sub()
                                          For Each i As MultiDokItem In FieldOf(Of List(Of MultiDokItem))(FieldOf(Of MultiDok)(d, "m_Trashbox_Multidok"), "m_lstDocuments")
                                              i.CheckboxChecked = True
                                          Next
                                          CType(d, frmTrashboxRestore).Button1.PerformClick()
                                      End Sub)
                             End Sub)
        Dim before As List(Of String) = DocIds()
        Ribbon(Btn.ButtonDocsTrashbox)
        a = DocIds().Except(before).Single(Function(d) TB.GetPageCount_Archive(d) > 0)
        Assert.Equal(1, TB.GetPageCount_Archive(a))
        Assert.Equal(name, TB.GetDocumentName(a))
        Assert.Equal(trash, TrashCount())

        ' more than 100 documents in the trash box: the warning offers to clear it now
        For i As Integer = 0 To 100
            Dim old As String = ""
            TB.AddPageSync(Path.Combine(CameraImages, "page.png"), old)
            TB.MoveToTrash(old, "test", "")
        Next
        Assert.Equal(101, TrashCount())
        Dim seen As List(Of String) = AnswerNextWindow("Jetzt")
        CallOf(F, "CheckTrashboxFillStatus")
        Assert.Contains("Der Papierkorb von Docs&Pages ist recht voll." & vbCrLf & "Um die volle Leistungsfähigkeit des Programms zu erhalten, leeren Sie bitte den Papierkorb.", seen)
        Assert.Equal(0, TrashCount())

        ' clear from the trash box dialog after the question
        SelectDocs(a)
        AnswerNextWindow("move to trash")
        Ribbon(Btn.ButtonDeleteDocuments)
        AnswerNextWindow("", Sub(d)
                                 AnswerNextWindow("Yes")
                                 CType(d, frmTrashboxRestore).Button2.PerformClick()
                             End Sub)
        Ribbon(Btn.ButtonDocsTrashbox)
        Assert.Equal(0, TrashCount())
    End Sub

    <Fact>
    Public Sub Pages_CutCopyPasteThroughInternalClipboard()
        Dim a As String = Scan(), b As String = Scan()
        SelectPage(a, 0)
        Key(Keys.C Or Keys.Control)
        SelectPage(b, 0)
        Ribbon(Btn.ButtonPagesPaste)
        Assert.Equal(2, TB.GetPageCount_Archive(b))
        SelectPage(b, 1)
        Ribbon(Btn.ButtonPagesCut)
        Assert.Equal(1, TB.GetPageCount_Archive(b))
        SelectPage(a, 0)
        Ribbon(Btn.ButtonPagesPaste)
        Assert.Equal(2, TB.GetPageCount_Archive(a))
        Assert.Equal(2, Item(a).ListView1.Items.Count)
        ' no temporary pasted document is left in the archive: its files are the listed documents, Settings and Database
        Dim archive As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TorriMex", "Archive_000")
        Assert.Equal(DocIds().Count + 2, Directory.GetFiles(archive, "*.xml").Length)
    End Sub

    <Fact>
    Public Sub Viewer_OpenEditCutAndCopyPageImage()
        Dim doc As String = Scan()
        Dim page As String = TB.GetPageIds_Archive(doc)(0).strPageIdentifier
        SelectPage(doc, 0)
        Ribbon(Btn.ButtonDocumentShow)
        Assert.True(MD.ViewerActive)
        Ribbon(Btn.ButtonEditRotate90Left)
        Assert.Equal(90, TB.GetPageIds_Archive(doc)(0).iRotation)
        Ribbon(Btn.ButtonEditBorderRemovalIncrement)
        Assert.NotEqual(0, TB.BorderRemovalGet(MultiDokType.Archive, page))
        ' the Pages tab's trackbars: brightness (gamma) and saturation of the page
        CallOf(F, "MyAutoscanRibbon1_TrackbarValueChanged", MyAutoscanRibbon.TrackbarIdentifier.Brightness, 4)
        CallOf(F, "MyAutoscanRibbon1_TrackbarValueChanged", MyAutoscanRibbon.TrackbarIdentifier.Saturation, -3)
        Assert.Equal(4, TB.GammaCorrectionGet(MultiDokType.Archive, page))
        Assert.Equal(-3, TB.SaturationGet(MultiDokType.Archive, page))

        ' cut region: a rectangle drawn in the viewer, confirmed in frmCutResult
        Dim viewer As clsSceyeDocViewer = FieldOf(Of clsSceyeDocViewer)(MD, "m_clsSceyeDocViewer")
        CallOf(MD, "Handler_Viewer_PageCommand", "Cut", doc, page, 0, 1)
        Dim box As Cyotek.Windows.Forms.ImageBox = FieldOf(Of Cyotek.Windows.Forms.ImageBox)(viewer, "m_ImageBox")
        box.SelectionRegion = New RectangleF(20, 20, 120, 100)
        AnswerNextWindow("", Sub(d) CType(d, frmCutResult).Button1.PerformClick())
        CallOf(viewer, "Handle_ImageBox_Selected", box, EventArgs.Empty)
        Pump(300)
        Assert.True(TB.IsCutRegionSet(page))

        ' the viewer shows the page turned and cut (the rectangle rounded to 128 x 96): white above the blue
        ' area, which its gamma brightens
        Dim shown As Bitmap = CType(box.Image, Bitmap)
        Assert.Equal(New Size(128, 96), shown.Size)
        Assert.True(shown.GetPixel(5, 5).R > 200 AndAlso shown.GetPixel(100, 80).R < 100, shown.GetPixel(5, 5).ToString() & shown.GetPixel(100, 80).ToString())
        Dim blue As Color = shown.GetPixel(100, 80)
        CallOf(F, "MyAutoscanRibbon1_TrackbarValueChanged", MyAutoscanRibbon.TrackbarIdentifier.Brightness, 0)
        Assert.True(CInt(CType(box.Image, Bitmap).GetPixel(100, 80).B) + 10 < blue.B, CType(box.Image, Bitmap).GetPixel(100, 80).ToString() & blue.ToString())
        CallOf(F, "MyAutoscanRibbon1_TrackbarValueChanged", MyAutoscanRibbon.TrackbarIdentifier.Brightness, 4)

        Key(Keys.Escape)
        Assert.False(MD.ViewerActive)

        ' saved as PNG and as PDF, the page looks as in the viewer
        FieldOf(Of clsOptions)(F, "m_Options").MoveToTrashboxOnExport = 2
        Dim target As String = NewTempFolder()
        For Each format As Integer In {4, 2}
            SelectDocs(doc)
            AnswerFileDialog(Path.Combine(target, "edited"), format)
            CallOf(F, "UserAction_SaveAs")
        Next
        Assert.True(WaitFor(Function() Directory.GetFiles(target).Length = 2))
        Dim pdf As Byte() = File.ReadAllBytes(Path.Combine(target, "edited.pdf"))
        Dim jpeg As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(Text.Encoding.GetEncoding(28591).GetString(pdf), "/Subtype /Image.*?/Length (\d+) >>\nstream\n")
        For Each saved As Bitmap In {New Bitmap(Path.Combine(target, "edited.png")), New Bitmap(New MemoryStream(pdf, jpeg.Index + jpeg.Length, CInt(jpeg.Groups(1).Value)))}
            Assert.Equal(New Size(128, 96), saved.Size)
            Assert.InRange(CInt(saved.GetPixel(100, 80).B) - blue.B, -6, 6)
            Assert.True(saved.GetPixel(5, 5).R > 200)
        Next

        ' copy the page image at 30 % (frmQueryResize)
        SelectPage(doc, 0)
        Dim failures As Integer = TorriMexApp.Errors.Count
        Dim seen As List(Of String) = AnswerNextWindow("", Sub(d) FieldOf(Of Button)(d, "Button2").PerformClick())
        Item(doc).CopyPageToClipboardToolStripMenuItem.PerformClick()
        Pump(300)
        Assert.Equal("set size of image being copied to clipboard", seen.FirstOrDefault())
        Assert.Equal(failures, TorriMexApp.Errors.Count)
        ' the clipboard is read (Mono converts the image only now; it reads no image back in the same process)
        Assert.True(Clipboard.ContainsImage())
        FieldOf(Of clsOptions)(F, "m_Options").MoveToTrashboxOnExport = 1 ' (the exports above have ended)
    End Sub

    ''' <summary>Ctrl+E with the document checked: exported, handed to the mail client of the MailClient setting (stand-ins: .eml in %USERPROFILE%\Outbox).</summary>
    Private Function Mail(client As String, format As String) As String
        Dim outbox As String = Path.Combine(Environment.GetEnvironmentVariable("USERPROFILE"), "Outbox")
        Dim before As String() = If(Directory.Exists(outbox), Directory.GetFiles(outbox), {})
        TB.SetSetting("MailClient", client)
        TB.SetSetting("MailAttachmentFileFormat", format)
        SelectDocs(Scan())
        Dim seen As List(Of String) = AnswerNextWindow("No")
        Key(Keys.E Or Keys.Control)
        Assert.True(WaitFor(Function() seen.Count > 0))
        Assert.Equal("Delete document(s)", seen(0)) ' the question after sending: keep the document
        Return File.ReadAllText(Directory.GetFiles(outbox).Except(before).Single())
    End Function

    <Fact>
    Public Sub Mail_PdfThroughMapi_ZippedThroughOutlook()
        Dim eml As String = Mail("MAPI", "0")
        Assert.Matches("Content-Disposition: attachment; filename="".+\.pdf""", eml)
        Assert.Matches("Subject: (Scanned documents|Gescannte Dokumente) ", eml) ' the language files' subject, in the language in effect
        eml = Mail("Outlook", "2")
        Assert.Matches("Content-Disposition: attachment; filename=""[^""]*_docs\.zip""", eml)
        TB.SetSetting("MailClient", "MAPI")
        TB.SetSetting("MailAttachmentFileFormat", "0")
    End Sub

    <Fact>
    Public Sub Favourites_AddExportByShortcutEditDelete()
        Dim target As String = NewTempFolder()
        Dim help As List(Of String) = Nothing
        AnswerNextWindow("", Sub(d)
                                 Dim fav As frmFavourite = CType(d, frmFavourite)
                                 fav.TBox_Name.Text = "Invoices"
                                 fav.TBox_Path.Text = target
                                 fav.RButton_PDF.Checked = True
                                 fav.TBox_FilenameGeneration.Text = "Inv_$(counter)_$(persistcounter)"
                                 fav.Btn_FilenameGenerationHelp.PerformClick()
                                 help = Application.OpenForms.OfType(Of frmFilenameGenerationHelp)().Where(Function(x) x.Visible).SelectMany(Function(x) AllControls(x)).Select(Function(c) c.Text).ToList()
                                 fav.Btn_OK.PerformClick()
                             End Sub)
        F.Button_AddFav.PerformClick()
        Pump(300)
        Dim i As Integer = F.LV_Favourites.Items.Count - 1
        Assert.Equal("Invoices", F.LV_Favourites.Items(i).Text)
        Assert.Contains("Close", help) ' frmFilenameGenerationHelp was shown beside the dialog
        Assert.Contains(help, Function(t) t.Contains("$(counter)")) ' with its texts from English.lng
        Assert.Contains("Invoices", File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("APPDATA"), "TorriMex", "Favourites.xml")))

        ' Ctrl+<n>: the checked document goes to the favourite, named by its scheme, then into the trash box
        FieldOf(Of clsOptions)(F, "m_Options").MoveToTrashboxOnExport = 0
        Dim doc As String = Scan()
        SelectDocs(doc)
        Dim trash As Integer = TrashCount()
        Key(CType(Keys.D1 + i, Keys) Or Keys.Control)
        Assert.True(WaitFor(Function() Directory.GetFiles(target).Length = 1))
        Assert.Matches("^Inv_000001_\d{6}\.pdf$", Path.GetFileName(Directory.GetFiles(target)(0)))
        Assert.True(WaitFor(Function() Not DocIds().Contains(doc)))
        Assert.Equal(trash + 1, TrashCount())

        ' edit, then delete
        F.LV_Favourites.Items(i).Selected = True
        AnswerNextWindow("", Sub(d)
                                 CType(d, frmFavourite).TBox_Name.Text = "Invoices 2026"
                                 CType(d, frmFavourite).Btn_OK.PerformClick()
                             End Sub)
        F.Button_EditFav.PerformClick()
        Pump(300)
        Assert.Contains("Invoices 2026", File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("APPDATA"), "TorriMex", "Favourites.xml")))
        F.LV_Favourites.Items(i).Selected = True
        F.Button_DeleteFav.PerformClick()
        Pump(300)
        Assert.Equal(i, F.LV_Favourites.Items.Count)
        ' the favourites as the next start reads them
        CallOf(FieldOf(Of clsFavManager)(F, "m_FavManager"), "LoadFav", CallOf(F, "GetFavPath"))
        Assert.Equal(i, F.LV_Favourites.Items.Count)
    End Sub

    <Fact>
    Public Sub Favourites_IconAndFolderChosenThenReorderedByDragAndDrop()
        Dim parent As String = NewTempFolder()
        Dim favFile As String = Path.Combine(Environment.GetEnvironmentVariable("APPDATA"), "TorriMex", "Favourites.xml")
        For Each name As String In {"First", "Second"}
            AnswerNextWindow("", Sub(d)
                                     Dim fav As frmFavourite = CType(d, frmFavourite)
                                     fav.TBox_Name.Text = name
                                     ' the folder dialog opens on the typed folder and OK takes it
                                     fav.TBox_Path.Text = parent
                                     AnswerNextWindow("OK")
                                     fav.Button_SelectFolder.PerformClick()
                                     ' the icon window offers the icons of the favicons folder; the first one is clicked
                                     AnswerNextWindow("", Sub(w)
                                                              Dim icon As PictureBox = CType(w, frmSelectIcon).FlowLayoutPanel1.Controls.OfType(Of PictureBox)().First()
                                                              CallOf(fav, "PBoxIcon_MouseClick", icon, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                                                              CType(w, frmSelectIcon).Btn_OK.PerformClick()
                                                          End Sub)
                                     fav.Btn_SelectIcon.PerformClick()
                                     fav.Btn_OK.PerformClick()
                                 End Sub)
            F.Button_AddFav.PerformClick()
            Pump(300)
        Next
        Dim items As ListView.ListViewItemCollection = F.LV_Favourites.Items
        Dim last As FavData = CType(items(items.Count - 1).Tag, FavData)
        Assert.Equal(parent.TrimEnd("/"c), last.FavPath.TrimEnd("/"c))
        Assert.Equal("blank.png", Path.GetFileName(last.FavIconPath))
        Assert.Contains("blank.png", File.ReadAllText(favFile))

        ' the last favourite dragged onto the first: it moves to the top, and the file keeps the order
        items(items.Count - 1).Selected = True
        Dim data As New DataObject("System.Windows.Forms.ListViewItem", items(items.Count - 1))
        Dim target As Point = F.LV_Favourites.PointToScreen(New Point(items(0).Bounds.X + 5, items(0).Bounds.Y + 5))
        Dim e As New DragEventArgs(data, 0, target.X, target.Y, DragDropEffects.Move, DragDropEffects.None)
        CallOf(F, "LV_Favourites_DragEnter", F.LV_Favourites, e)
        Assert.Equal(DragDropEffects.Move, e.Effect)
        CallOf(F, "LV_Favourites_DragDrop", F.LV_Favourites, e)
        Assert.Equal("Second", items(0).Text)
        Dim xml As String = File.ReadAllText(favFile)
        Assert.True(xml.IndexOf("Second") < xml.IndexOf("First"), xml)
    End Sub

    ''' <summary>The engine stand-in's test-only export (no program declares it): License_Query answers this feature as valid ("" = none).</summary>
    <DllImport("SceyeSphereToolbox.dll", CallingConvention:=CallingConvention.Cdecl, CharSet:=CharSet.Unicode)>
    Private Shared Function TestOnly_AllowFeature(feature As String) As Integer
    End Function

    ''' <summary>The camera unplugged and plugged in again: the program checks its feature licences anew.</summary>
    Private Sub Reconnect()
        SC_MVCAM1Lib.SimulatedCamera.Unplug()
        Pump(500)
        SC_MVCAM1Lib.SimulatedCamera.Plug()
        Assert.True(WaitFor(Function() F.CamControl1.GetConnectionStatus() = 3, 10000))
        Pump(1500)
    End Sub

    ''' <summary>Ends a test behind the ASCN check: automatic capture switched off in the ribbon, the licence refused again on reconnecting.</summary>
    Private Sub RefuseAscn()
        F.MyAutoscanRibbon1.SetToggleState(0, MyAutoscanRibbon.ToggleButton.ButtonAutoScan)
        CallOf(F, "MyAutoscanRibbon1_ButtonToggleStateChanged", Btn.ButtonAutoScan, False)
        TestOnly_AllowFeature("")
        Reconnect()
        Assert.False(F.Panel4.Visible)
    End Sub

    <Fact>
    Public Sub AutomaticCapture_OffWithoutAscn_BehindCheckNewObjectIsCaptured()
        ' automatic capture was left on, but without the ASCN licence the program keeps it off
        TB.SetSetting("AutomaticCapture", "1")
        Try
            Reconnect()
            Assert.False(F.Panel4.Visible)
            Assert.False(F.MyAutoscanRibbon1.GetToggleState_Button_Autoscan())
            ' behind the program's check (the engine answers ASCN as valid to this test only) it is on again
            TestOnly_AllowFeature("ASCN")
            Reconnect()
            Assert.True(F.Panel4.Visible)
            Assert.True(F.MyAutoscanRibbon1.GetToggleState_Button_Autoscan())
            Assert.Equal(2, F.CamControl1.Device.AutoDetection)
            Key(Keys.Enter)
            Dim pages As Integer = DocIds().Sum(Function(d) TB.GetPageCount_Archive(d))
            ' a new document under the camera: the camera reports NewObjectDetected, the program captures it
            File.SetLastWriteTimeUtc(Path.Combine(CameraImages, "page.png"), Date.UtcNow.AddMinutes(1))
            Assert.True(WaitFor(Function() DocIds().Sum(Function(d) TB.GetPageCount_Archive(d)) = pages + 1, 15000))
        Finally
            RefuseAscn()
        End Try
    End Sub

    <Fact>
    Public Sub Prescan_ThumbnailInCurrentDocument()
        Key(Keys.Enter)
        CallOf(F, "DoPrescanOperation")
        Dim current As MultiDokItem = Items().Single(Function(i) i.IsFocussed)
        Assert.Equal(1, current.ListView1.Items.Count)
        Assert.Equal("dummy", current.ListView1.Items(0).ImageKey)
        ' the scan's page replaces the prescan thumbnail
        F.Btn_Scan.PerformClick()
        Assert.True(WaitFor(Function() TB.GetPageCount_Archive(current.DocumentIdentifier) = 1, 15000))
        Pump(300)
        Assert.NotEqual("dummy", current.ListView1.Items(0).ImageKey)
    End Sub

    <Fact>
    Public Sub CameraSettings_FromRibbonReachCameraAndPersist()
        Dim cam As SC_MVCAM1Lib.SimulatedCamera = F.CamControl1.Device
        Try
            CallOf(F, "MyAutoscanRibbon1_ButtonToggleStateChanged", Btn.ButtonSceyeColormodeGrayscale, True)
            CallOf(F, "MyAutoscanRibbon1_ButtonToggleStateChanged", Btn.ButtonSceyeLaser, True)
            CallOf(F, "MyAutoscanRibbon1_ButtonToggleStateChanged", Btn.ButtonSceyeAutoCrop, True)
            Dim brightness As Integer = cam.Brightness
            Ribbon(Btn.ButtonSceyeBrightnessPlus)
            Assert.Equal({2, 1, 2, brightness + 1}, {cam.ColorMode, cam.Laser, cam.AutoDetection, cam.Brightness})
            Assert.Equal({"2", "1"}, {TB.GetSetting("Colormode", ""), TB.GetSetting("Laser", "")})
            Dim led As Integer = cam.LED
            Key(Keys.L Or Keys.Control)
            Assert.NotEqual(led, cam.LED)

            ' the ribbon's combo boxes: resolution 150 dpi, filter "high contrast", white balance "auto (no cast)"
            CallOf(F, "MyAutoscanRibbon1_ComboBoxSelectionChanged", MyAutoscanRibbon.ComboBoxIdentifier.Resolution, 1)
            CallOf(F, "MyAutoscanRibbon1_ComboBoxSelectionChanged", MyAutoscanRibbon.ComboBoxIdentifier.Filter, 2)
            CallOf(F, "MyAutoscanRibbon1_ComboBoxSelectionChanged", MyAutoscanRibbon.ComboBoxIdentifier.AutoWhiteBalance, 1)
            Assert.Equal({150, 3, 1, 1}, {cam.SaveDPI, cam.Filter, cam.GetSpecialFeature(20), cam.GetSpecialFeature(23)})
            Assert.Equal({"150", "3", "1"}, {TB.GetSetting("Resolution", ""), TB.GetSetting("Filter", ""), TB.GetSetting("AutoWhiteBalance", "")})
            ' light on without boost (the light button's third state); orientation Normal -> Right by its button
            CallOf(F, "MyAutoscanRibbon1_MultiButtonToggleStateChanged", Btn.ButtonSceyeLight, 2)
            Assert.Equal({1, "1", "0"}, New Object() {cam.LED, TB.GetSetting("Light", ""), TB.GetSetting("BoostMode", "")})
            CallOf(F, "Cam_ChangeOrientation", Form1.CamOrientation.CamOrientationNormal, True)
            F.Btn_ScannerOrientation.PerformClick()
            Assert.Equal({1, "Right"}, New Object() {cam.Orientation, TB.GetSetting("Orientation", "")})
            Assert.True(WaitFor(Function() F.CamControl1.Width > F.CamControl1.Height, 3000), $"the turned preview is {F.CamControl1.Size}")
        Finally
            CallOf(F, "Cam_ChangeOrientation", Form1.CamOrientation.CamOrientationNormal, True)
            CallOf(F, "MyAutoscanRibbon1_ComboBoxSelectionChanged", MyAutoscanRibbon.ComboBoxIdentifier.Resolution, 3)
            CallOf(F, "MyAutoscanRibbon1_ComboBoxSelectionChanged", MyAutoscanRibbon.ComboBoxIdentifier.Filter, 0)
            CallOf(F, "MyAutoscanRibbon1_ButtonToggleStateChanged", Btn.ButtonSceyeColormodeColor, True)
            CallOf(F, "MyAutoscanRibbon1_ButtonToggleStateChanged", Btn.ButtonSceyeLaser, False)
            CallOf(F, "MyAutoscanRibbon1_ButtonToggleStateChanged", Btn.ButtonSceyeAutoCrop, False)
        End Try
    End Sub

    ''' <summary>
    ''' Answers the next file dialog: the file name typed in, the file type chosen (1-based), then
    ''' Open/Save. Returns a list that receives the file type the dialog shows when it opens.
    ''' Mono's dialog makes thumbnails of the listed images on a thread that calls into the UI thread
    ''' while it holds its lock, and a new file type or the dialog's end stops that thread under the
    ''' same lock (a new type lists the folder again, with a new thread and lock): each step is taken
    ''' holding the lock of the thread then running, so that neither thread waits for the other.
    ''' </summary>
    Friend Shared Function AnswerFileDialog(fileName As String, Optional filterIndex As Integer = 0) As List(Of String)
        Const hidden As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Dim shown As New List(Of String)
        AnswerNextWindow("", Sub(d)
                                 Dim view As Control = AllControls(d).First(Function(c) c.GetType().Name = "MWFFileView")
                                 Dim held As New List(Of Object)
                                 Dim hold = Sub()
                                                Dim creator As Object = view.GetType().GetField("thumbCreator", hidden).GetValue(view)
                                                If creator Is Nothing Then Return
                                                Dim thumbnails As Object = creator.GetType().GetField("lockobject", hidden).GetValue(creator)
                                                If Not held.Contains(thumbnails) AndAlso WaitFor(Function() Threading.Monitor.TryEnter(thumbnails)) Then held.Add(thumbnails)
                                            End Sub
                                 Try
                                     hold()
                                     Dim combos As List(Of ComboBox) = AllControls(d).OfType(Of ComboBox)().ToList()
                                     Dim types As ComboBox = combos.First(Function(c) c.Items.Cast(Of Object)().Any(Function(x) CStr(x.ToString()).Contains("(*.")))
                                     shown.Add(types.Text)
                                     If filterIndex > 0 Then types.SelectedIndex = filterIndex - 1
                                     hold()
                                     Dim name As ComboBox = combos.Last(Function(c) c IsNot types AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                                     name.Text = fileName
                                     AllControls(d).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save").PerformClick()
                                 Finally
                                     held.ForEach(AddressOf Threading.Monitor.Exit)
                                 End Try
                             End Sub)
        Return shown
    End Function

    <Fact>
    Public Sub ImportFiles_AndSaveAsTifPdfJpgPng_PdfPlusRefused()
        ' import from the Open row (row 0 of the sidebar list)
        Dim src As String = Path.Combine(NewTempFolder(), "letter.png")
        File.Copy(Path.Combine(CameraImages, "page.png"), src)
        Dim before As List(Of String) = DocIds()
        AnswerFileDialog(src)
        CallOf(F, "UserAction_OpenFileDialog", CType(Nothing, FavData))
        Dim doc As String = DocIds().Except(before).Single(Function(d) TB.GetPageCount_Archive(d) > 0)
        Assert.Equal("letter", TB.GetDocumentName(doc))

        ' save as: each format chosen in the dialog (PDF+ is not offered without its licence); after-export action "keep"
        FieldOf(Of clsOptions)(F, "m_Options").MoveToTrashboxOnExport = 2
        Dim target As String = NewTempFolder()
        Dim formats As String() = {".tif", ".pdf", ".jpg", ".png"}
        For i As Integer = 1 To 4
            SelectDocs(doc)
            Dim shown As List(Of String) = AnswerFileDialog(Path.Combine(target, "out" & i), i)
            CallOf(F, "UserAction_SaveAs")
            Assert.Equal("Png-File(*.png)", shown.Single()) ' the type of the imported file
            Dim n As Integer = i
            Assert.True(WaitFor(Function() Directory.GetFiles(target).Length = n), "no file for " & formats(i - 1) & ": " & String.Join(",", Directory.GetFiles(target)) & TB.GetSetting("LastFilterIndex", "") & String.Join(vbLf, TorriMexApp.Errors))
            Assert.True(File.Exists(Path.Combine(target, "out" & i & formats(i - 1))), String.Join(",", Directory.GetFiles(target)))
        Next
        ' the saved JPEG imported: its save dialog offers Jpg
        before = DocIds()
        AnswerFileDialog(Path.Combine(target, "out3.jpg"))
        CallOf(F, "UserAction_OpenFileDialog", CType(Nothing, FavData))
        Dim photo As String = DocIds().Except(before).Single(Function(d) TB.GetPageCount_Archive(d) > 0)
        SelectDocs(photo)
        Dim jpg As List(Of String) = AnswerFileDialog(Path.Combine(NewTempFolder(), "out"))
        CallOf(F, "UserAction_SaveAs")
        Assert.Equal("Jpg-File(*.jpg)", jpg.Single())
        Pump(1000)
        Assert.Contains(doc, DocIds())
        FieldOf(Of clsOptions)(F, "m_Options").MoveToTrashboxOnExport = 1
    End Sub


    <Fact>
    Public Sub Print_CheckedDocumentThroughScpdfOnTheChosenPrinter()
        ' needs a printer of the system's print system (CI: cups with its PDF printer)
        Dim printer As String = New Drawing.Printing.PrinterSettings().PrinterName
        Assert.False(String.IsNullOrEmpty(printer), "no printer installed")
        SelectDocs(Scan())
        Dim jobs As List(Of String) = FieldOf(Of List(Of String))(F, "m_lstFoldersToDeleteOnExit")
        Dim before As Integer = jobs.Count
        Dim buttons As New List(Of String)
        AnswerNextWindow("", Sub(d)
                                 buttons.AddRange(AllControls(d).OfType(Of Button)().Select(Function(b) b.Text))
                                 AllControls(d).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Print" OrElse b.Text = "OK").PerformClick()
                             End Sub)
        CallOf(F, "UserAction_Print")
        ' the print folder, then the scpdf job folder, are left for deletion on exit
        Assert.True(WaitFor(Function() jobs.Count = before + 2), "no print job: " & String.Join("|", buttons))
        Dim job As New Xml.XmlDocument()
        job.Load(Path.Combine(jobs(before + 1).Replace("\", "/"), "job.xml"))
        Assert.Equal("0", job.SelectSingleNode("//ErrorCode").InnerText)
        Assert.Contains(printer, job.SelectSingleNode("//Results").InnerXml)
        Assert.True(File.Exists(Path.Combine(jobs(before).Replace("\", "/"), "print.pdf")))
    End Sub

    <Fact>
    Public Sub DragAndDrop_PagesBetweenDocumentsAndFilesIntoList()
        Dim a As String = Scan(), b As String = Scan()
        ' pages dragged from document a and dropped behind the page of document b
        Dim moved As List(Of PageInformation) = TB.GetPageIds_Archive(a)
        CallOf(MD, "HandleMultiDokItem_SetDragDropSourceDocument", a, moved)
        CallOf(MD, "HandleMultiDokItem_DragDropPages", b, moved, TB.GetPageIds_Archive(b)(0).strPageIdentifier, 1)
        Pump(300)
        Assert.Equal(2, TB.GetPageCount_Archive(b))
        Assert.Equal(moved(0).strPageIdentifier, TB.GetPageIds_Archive(b)(1).strPageIdentifier)
        Assert.Equal(2, Item(b).ListView1.Items.Count)

        ' a file dropped onto the list becomes a document of its own
        Dim src As String = Path.Combine(NewTempFolder(), "receipt.png")
        File.Copy(Path.Combine(CameraImages, "page.png"), src)
        Dim before As List(Of String) = DocIds()
        CallOf(MD, "HandleMultiDokItem_DragDropImport", New List(Of String) From {src})
        Dim doc As String = DocIds().Except(before).Single(Function(d) TB.GetPageCount_Archive(d) > 0)
        Assert.Equal("receipt", TB.GetDocumentName(doc))
    End Sub

    <Fact>
    Public Sub AutoExport_AfterPageTimeoutToAutoSaveFavourite()
        Dim target As String = NewTempFolder()
        AnswerNextWindow("", Sub(d)
                                 Dim fav As frmFavourite = CType(d, frmFavourite)
                                 fav.TBox_Name.Text = "Auto"
                                 fav.TBox_Path.Text = target
                                 fav.RButton_TIF.Checked = True
                                 fav.Btn_OK.PerformClick()
                             End Sub)
        F.Button_AddFav.PerformClick()
        Pump(300)
        ' the selected favourite becomes the destination of the automatic save
        F.LV_Favourites.Items(F.LV_Favourites.Items.Count - 1).Selected = True
        ' automatic capture, grouping and saving were left on; behind the program's ASCN check they are on again
        Dim settings As String() = {"AutomaticCapture", "AutomaticGroup", "AutomaticSave"}
        For Each s As String In settings
            TB.SetSetting(s, "1")
        Next
        TestOnly_AllowFeature("ASCN")
        Try
            Reconnect()
            Assert.True(F.MyAutoscanRibbon1.GetToggleState_Button_AutoSave())
            SelectDocs(Scan())
            ' a hand under the camera, then no new page: after the page time-out the document goes to the favourite
            Call New AxSC_MVCAM1Lib.AxSC_MVCam1EventMulticaster(F.CamControl1).NewObjectDetected(-1, 1, 1, 0)
            Assert.True(WaitFor(Function() Directory.GetFiles(target, "*.tif").Length = 1, 15000))
        Finally
            RefuseAscn()
        End Try
    End Sub

End Class
