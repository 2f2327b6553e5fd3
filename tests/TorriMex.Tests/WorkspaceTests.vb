' Issue 14: the workspace jobs of TorriMex (scan, documents, viewer, export, favourites, print,
' mail), each run through Form1 and MultiDok as the program joins them (the shared main window of
' TorriMexApp, camera and engine opened behind their licence checks).
Imports System.IO
Imports Xunit
Imports Btn = TorriMex.MyAutoscanRibbon.ButtonIdentifier

Public Class WorkspaceTests

    Private ReadOnly F As Form1 = TorriMexApp.Start()
    Private ReadOnly TB As ToolboxHelper = FieldOf(Of ToolboxHelper)(F, "m_toolboxHelper")
    Private ReadOnly MD As MultiDok = FieldOf(Of MultiDok)(F, "m_MultiDok")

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
        Assert.True(WaitFor(Function() grown() IsNot Nothing, 15000), "scan did not arrive")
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
    End Sub

    <Fact>
    Public Sub Trashbox_DeleteRestoreClearAndFullWarning()
        Dim a As String = Scan(), b As String = Scan()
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
                                 Assert.True(WaitFor(Function() FieldOf(Of MultiDok)(d, "m_Trashbox_Multidok") IsNot Nothing))
                                 Dim tmd As MultiDok = FieldOf(Of MultiDok)(d, "m_Trashbox_Multidok")
                                 FieldOf(Of List(Of MultiDokItem))(tmd, "m_lstDocuments").First(Function(i) i.DocumentIdentifier = a).CheckboxChecked = True
                                 CType(d, frmTrashboxRestore).Button1.PerformClick()
                             End Sub)
        Ribbon(Btn.ButtonDocsTrashbox)
        Assert.Contains(a, DocIds())
        Assert.Equal(trash, TrashCount())

        ' more than 100 documents in the trash box: the warning offers to clear it now
        For i As Integer = 0 To 100
            TB.MoveToTrash(TB.CreateEmptyDocument("old " & i), "test", "")
        Next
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
    End Sub

End Class
