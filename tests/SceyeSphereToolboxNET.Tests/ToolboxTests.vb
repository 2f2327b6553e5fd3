Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Xml
Imports Xunit
Imports Toolbox = SceyeSphereToolboxNET.SceyeSphereToolboxNET

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The archive engine (stubs/SceyeSphereToolbox) through 005's wrapper, called as TorriMex's ToolboxHelper calls it.</summary>
Public Class ToolboxTests

    ''' <summary>The stand-in's test-only export (no program declares it): the next Init succeeds.</summary>
    <DllImport("SceyeSphereToolbox.dll", CallingConvention:=CallingConvention.Cdecl)>
    Private Shared Function TestOnly_AllowNextInit() As Integer
    End Function

    ''' <summary>
    ''' Opens the archive under root with every step checked for 0: Init, then the archive count,
    ''' then creating an archive named "Default" only when there is none, then ArchiveOpen.
    ''' Reopening the same root therefore opens the archive the first call created instead of adding
    ''' a second one.
    ''' </summary>
    Private Shared Function OpenArchive(root As String) As Toolbox
        Dim tb As New Toolbox
        ' Called immediately before Init, which is the call it applies to.
        TestOnly_AllowNextInit()
        Assert.Equal(0, tb.Init("test", "@" & root & "@"))
        ' count starts at -1 so the create branch runs only when the engine reports zero; index
        ' stays 0 unless ArchiveCreate sets it.
        Dim count As Integer = -1, index As Integer = 0
        Assert.Equal(0, tb.ArchiveGetCount(count))
        If count = 0 Then Assert.Equal(0, tb.ArchiveCreate("Default", 0, index))
        Assert.Equal(0, tb.ArchiveOpen(index))
        Return tb
    End Function

    ''' <summary>A 5 x 3 colour scan (R200 G100 B50) in named shared memory as modSharedMemAccess lays it out.</summary>
    Private Shared Function ImportScan(tb As Toolbox) As String
        ' A fresh name per call keeps imports apart.
        Dim name As String = "sstb_" & Guid.NewGuid().ToString("N")
        ' A row holds 5 pixels × 3 bytes = 15 bytes, padded to a multiple of 4, giving 16; three
        ' rows make 48 bytes, indices 0 to 47.
        Dim data(16 * 3 - 1) As Byte                       ' stride 15 -> 16
        For y As Integer = 0 To 2
            For x As Integer = 0 To 4
                ' Each pixel is stored as blue, green, red at y × 16 + x × 3; pixel (4, 2) starts
                ' at 32 + 12 = 44, and byte 15 of every row stays 0 as padding.
                data(y * 16 + x * 3) = 50 : data(y * 16 + x * 3 + 1) = 100 : data(y * 16 + x * 3 + 2) = 200
            Next
        Next
        ' On Linux, named shared memory lives as files in /dev/shm, so the engine can open the
        ' block by this name.
        File.WriteAllBytes("/dev/shm/" & name, data)
        Dim pageId As String = ""
        Try
            ' Width 5, height 3 and 200 dpi; the 1 comes back as the mode from GetImageInfo2.
            Assert.Equal(0, tb.ImportSinglePageFromExternalSharedMem2(name, 5, 3, 1, 200, pageId))
        Finally
            ' The block is removed even if the import fails; later reads still succeed after this
            ' delete, so the page holds its own copy of the data.
            File.Delete("/dev/shm/" & name)
        End Try
        Return pageId
    End Function

    ''' <summary>
    ''' An 8 × 6 red PNG; the document made from it is expected to take its name, red, from the file
    ''' name.
    ''' </summary>
    Private Shared Function ImageFile(folder As String) As String
        Dim file As String = Path.Combine(folder, "red.png")
        Using bmp As New Bitmap(8, 6, PixelFormat.Format24bppRgb), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.Red)
            bmp.Save(file, ImageFormat.Png)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Runs one workspace update: Begin, a new identifier, the document info, the pages in the
    ''' given order, then Commit. Begin's first argument picks the kind of update: 0 adds a
    ''' document, and the trash test passes 2 to remove one. The function returns the identifier
    ''' created here, not Commit's output.
    ''' </summary>
    Private Shared Function NewDocument(tb As Toolbox, name As String, ParamArray pageIds() As String) As String
        Dim docId As String = "", committed As String = ""
        Assert.Equal(0, tb.WSUpdate_Begin(0, -1))
        Assert.Equal(0, tb.CreateIdentifier(docId))
        Assert.Equal(0, tb.WSUpdate_SetDocInfo(docId, "1", "Sceye", name, "", ""))
        For Each p As String In pageIds
            Assert.Equal(0, tb.WSUpdate_AddPage(p, "Sceye", "", ""))
        Next
        Assert.Equal(0, tb.WSUpdate_Commit(committed))
        Return docId
    End Function

    ''' <summary>
    ''' Page index 0 of the document; the other outputs are discarded.
    ''' </summary>
    Private Shared Function FirstPage(tb As Toolbox, docId As String) As String
        Dim p As String = "", s As String = "", c As String = "", m As String = "", rot As Integer
        Assert.Equal(0, tb.GetWorkspaceInfo_Page_ByDocIdentifier(docId, 0, p, s, c, m, rot))
        Return p
    End Function

    ''' <summary>
    ''' The workspace's document count; the other outputs are discarded.
    ''' </summary>
    Private Shared Function DocCount(tb As Toolbox) As Integer
        Dim n As Integer = -1, v As String = "", c As String = "", m As String = ""
        Assert.Equal(0, tb.GetWorkspaceInfo_Base(n, v, c, m))
        Return n
    End Function

    <Fact>
    Public Sub InitRefusesTheUnlockCodeAndEveryCallAnswersMinus3()
        ' TestOnly_AllowNextInit is not called here, so Init is expected to fail.
        Dim tb As New Toolbox
        Assert.NotEqual(0, tb.Init("YOUR-LICENSE-KEY", "@" & NewTempFolder() & "@"))
        ' Every public instance method declared on the wrapper, except Init, is called with
        ' neutral arguments and must return -3. The method name is the assertion message, so a
        ' failure names the method.
        For Each m As Reflection.MethodInfo In GetType(Toolbox).GetMethods(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly)
            If m.Name = "Init" Then Continue For
            Dim args As Object() = m.GetParameters().Select(Function(p)
                                                                ' A ByRef parameter's type is T&, and GetElementType
                                                                ' yields T; strings get "", value types get their
                                                                ' zero value from Activator.CreateInstance, and
                                                                ' other types get Nothing.
                                                                Dim t As Type = If(p.ParameterType.IsByRef, p.ParameterType.GetElementType(), p.ParameterType)
                                                                Return If(t Is GetType(String), "", If(t.IsValueType, Activator.CreateInstance(t), Nothing))
                                                            End Function).ToArray()
            Assert.True(-3 = CInt(m.Invoke(tb, args)), m.Name)
        Next
    End Sub

    <Fact>
    Public Sub ImportedPagesReadBackAtTheSizesAsked()
        Dim folder As String = NewTempFolder()
        Dim tb As Toolbox = OpenArchive(folder)
        Dim scan As String = ImportScan(tb)
        Dim doc As String = NewDocument(tb, "Scan", scan)
        Dim fileDoc As String = ""
        Assert.Equal(0, tb.AddSinglePageDocument(ImageFile(folder), "Sceye", fileDoc, 0))
        ' The imported scan document plus the one built from the PNG.
        Assert.Equal(2, DocCount(tb))

        Dim pc As Integer, id As String = "", ver As String = "", typ As String = "", name As String = "", cr As String = "", md As String = "", ro As Integer
        ' Index 1 is the second document added, the PNG one, with one page.
        Assert.Equal(0, tb.GetWorkspaceInfo_Document(1, pc, id, ver, typ, name, cr, md, ro))
        Assert.Equal({fileDoc, "red", "Sceye", "1"}, {id, name, typ, CStr(pc)})
        Assert.Equal(scan, FirstPage(tb, doc))

        Dim w, h, size, dpi, rot, mode As Integer
        ' size is 5 × 3 × 3 = 45 bytes, without the row padding of the 48-byte input; dpi,
        ' rotation and mode are those given at import.
        Assert.Equal(0, tb.GetImageInfo2(scan, "FULL", w, h, size, dpi, rot, mode))
        Assert.Equal({5, 3, 45, 200, 0, 1}, {w, h, size, dpi, rot, mode})
        Using bmp As New Bitmap(5, 3, PixelFormat.Format24bppRgb)
            Assert.Equal(0, tb.GetImageData(scan, "FULL", bmp))
            ' the engine delivers the bytes R,G,B; TorriMex swaps them (BGRtoRGB) after each fetch
            Assert.Equal(Color.FromArgb(50, 100, 200).ToArgb(), bmp.GetPixel(4, 2).ToArgb())
        End Using
        ' Size8 sets the PREVIEW8 rendition: a width of 4 for this 5 × 3 scan and a height of 3 ×
        ' 4 / 5 = 2.4, reported as 2.
        Assert.Equal(0, tb.SetSetting_String("Workspace|PreviewSizes|Size8", "4"))
        Assert.Equal(0, tb.GetImageInfo(scan, "PREVIEW8", w, h, size, dpi, rot))
        Assert.Equal({4, 2}, {w, h})
        ' The 4 × 2 bitmap matches the preview and is filled; the 2 × 2 one is too small and gets
        ' -6.
        Using small As New Bitmap(4, 2), tooSmall As New Bitmap(2, 2)
            Assert.Equal(0, tb.GetImageData(scan, "PREVIEW8", small))
            Assert.Equal(-6, tb.GetImageData(scan, "PREVIEW8", tooSmall))
        End Using
        ' The PNG page keeps its 8 × 6 pixels.
        Assert.Equal(0, tb.GetImageInfo(FirstPage(tb, fileDoc), "FULL", w, h, size, dpi, rot))
        Assert.Equal({8, 6}, {w, h})

        Dim text As String = ""
        ' Page details are stored per numeric key: key 50 returns the text unchanged, while the
        ' unset key 60 returns 0 with an empty text.
        Assert.Equal(0, tb.SetPageDetails(scan, 50, "{""Barcode"":""4711""}"))
        Assert.Equal(0, tb.GetPageDetails(scan, 50, text))
        Assert.Equal("{""Barcode"":""4711""}", text)
        Assert.Equal(0, tb.GetPageDetails(scan, 60, text))
        Assert.Equal("", text)
        ' Document details use the same scheme, and the text comes back exactly as given.
        Assert.Equal(0, tb.SetDocumentDetails(doc, 51, "L2ltcG9ydA=="))
        Assert.Equal(0, tb.GetDocumentDetails(doc, 51, text))
        Assert.Equal("L2ltcG9ydA==", text)
        ' The rotation is set through the document and page pair and read back from the page
        ' alone.
        Assert.Equal(0, tb.UpdatePageRotation(doc, scan, 90))
        Assert.Equal(0, tb.GetImageInfo(scan, "FULL", w, h, size, dpi, rot))
        Assert.Equal(90, rot)

        Assert.Equal(-4, tb.GetImageInfo("00000000-0000-0000-0000-000000000000", "FULL", w, h, size, dpi, rot))
        ' Only Commit's result is checked; the page is expected to be rejected there with -4.
        tb.WSUpdate_Begin(1, 0)
        tb.WSUpdate_SetDocInfo(doc, "1", "Sceye", "Scan", "", "")
        tb.WSUpdate_AddPage("00000000-0000-0000-0000-000000000000", "", "", "")
        Assert.Equal(-4, tb.WSUpdate_Commit(""))
    End Sub

    <Fact>
    Public Sub DocumentGoesToTheTrashAndComesBackAndPagesPassTheClipboard()
        Dim tb As Toolbox = OpenArchive(NewTempFolder())
        Dim scan As String = ImportScan(tb)
        Dim doc As String = NewDocument(tb, "Brief", scan)
        Dim trashId As String = "", text As String = ""
        ' ToolboxHelper.MoveToTrash: copy to the trash box, note the reason, delete the original
        Assert.Equal(0, tb.IntTrashbox_CopyDocumentToTrash2(doc, trashId))
        Assert.Equal(0, tb.IntTrashbox_SetDocumentDetails(trashId, 10, "Export"))
        ' Kind 2 with the document's identifier removes it from the workspace on Commit, leaving
        ' the workspace empty, while the trash copy made before stays.
        Assert.Equal(0, tb.WSUpdate_Begin(2, 0))
        tb.WSUpdate_SetDocInfo(doc, "", "", "", "", "")
        Assert.Equal(0, tb.WSUpdate_Commit(""))
        Assert.Equal(0, DocCount(tb))

        Dim n, pc, w, h, size, dpi, rot, mb As Integer
        Dim id As String = "", v As String = "", typ As String = "", name As String = "", c As String = "", m As String = "", p As String = "", s As String = ""
        Assert.Equal(0, tb.IntTrashbox_GetInfo_Base(n, v, c, m))
        Assert.Equal(0, tb.IntTrashbox_GetInfo_Document(0, pc, id, v, typ, name, c, m))
        ' The trash holds one document with one page.
        Assert.Equal({1, 1}, {n, pc})
        ' The trash copy carries the identifier that CopyDocumentToTrash2 returned and keeps the
        ' document name.
        Assert.Equal({trashId, "Brief"}, {id, name})
        Assert.Equal(0, tb.IntTrashbox_GetInfo_Page(0, 0, p, s, c, m))
        Assert.Equal(0, tb.IntTrashbox_GetImageInfo(p, "FULL", w, h, size, dpi, rot))
        ' Sized from the reported width and height; the trash page keeps the scan's colours.
        Using bmp As New Bitmap(w, h, PixelFormat.Format24bppRgb)
            Assert.Equal(0, tb.IntTrashbox_GetImageData(p, "FULL", bmp))
            Assert.Equal(Color.FromArgb(50, 100, 200).ToArgb(), bmp.GetPixel(0, 0).ToArgb())
        End Using
        Assert.Equal(0, tb.IntTrashbox_GetDocumentDetails(trashId, 10, text))
        Assert.Equal("Export", text)
        Assert.Equal(0, tb.IntTrashbox_GetUsedDiskSpace(mb))
        ' Even this 45-byte page reports 1, not 0.
        Assert.Equal(1, mb)

        Dim restored As String = ""
        ' Restoring yields a workspace identifier in restored and empties the trash.
        Assert.Equal(0, tb.IntTrashbox_RestoreDocumentFromTrash(trashId, restored))
        Assert.Equal(0, tb.IntTrashbox_GetInfo_Base(n, v, c, m))
        Assert.Equal(0, n)
        Dim ro As Integer
        ' Looked up by that identifier, the document is back with its name and one page.
        Assert.Equal(0, tb.GetWorkspaceInfo_Document_ByDocIdentifier(restored, pc, v, typ, name, c, m, ro))
        Assert.Equal({"Brief", "1"}, {name, CStr(pc)})

        ' Copying a page puts a document on the clipboard; its identifier, read at index 0, is
        ' what paste takes.
        Assert.Equal(0, tb.IntClipboard_CopyPageToClipboard(FirstPage(tb, restored)))
        Assert.Equal(0, tb.IntClipboard_GetInfo_Base(n, v, c, m))
        Assert.Equal(0, tb.IntClipboard_GetInfo_Document(0, pc, id, v, typ, name, c, m))
        Dim pasted As String = ""
        Assert.Equal(0, tb.IntClipboard_PasteDocumentFromClipboard(id, pasted))
        ' the pasted document only carries a copy of the page (ToolboxHelper.Clipboard_Paste takes its page 0)
        Assert.Equal(1, DocCount(tb))
        ' The pasted page has its own identifier, distinct from the original page.
        Assert.NotEqual(FirstPage(tb, restored), FirstPage(tb, pasted))
        Assert.Equal(0, tb.IntClipboard_ClearClipboard())
        Assert.Equal(0, tb.IntClipboard_GetInfo_Base(n, v, c, m))
        Assert.Equal(0, n)

        ' trashId is reused; ClearTrash must empty the trash again.
        Assert.Equal(0, tb.IntTrashbox_CopyDocumentToTrash2(restored, trashId))
        Assert.Equal(0, tb.IntTrashbox_ClearTrash())
        Assert.Equal(0, tb.IntTrashbox_GetInfo_Base(n, v, c, m))
        Assert.Equal(0, n)
    End Sub

    <Fact>
    Public Sub DocumentExportsAsTiffJpgPngAndPdfWithProgressAndTiffSplits()
        Dim folder As String = NewTempFolder()
        Dim tb As Toolbox = OpenArchive(folder)
        Dim fileDoc As String = ""
        Assert.Equal(0, tb.AddSinglePageDocument(ImageFile(folder), "Sceye", fileDoc, 0))
        ' The document holds the scan page and the PNG's page, so every export has two pages.
        Dim doc As String = NewDocument(tb, "Two", ImportScan(tb), FirstPage(tb, fileDoc))
        ' The path is joined with a backslash, yet the files appear in folder as out.*, so the
        ' engine takes "\" as a separator here.
        Dim target As String = folder & "\out"                 ' TorriMex joins with "\"
        ' Index -1 clears the progress list, as its later use shows; the result is not checked
        ' here.
        tb.GetExportProgress(-1, "", 0, 0, 0, 0, "")
        ' Codes 100 to 104 select the format, and f - 100 picks the extension: .tif, .jpg, .png,
        ' .pdf, .pdf. With 100 added, an existing file is replaced, so the second PDF export
        ' overwrites the first.
        For Each f As Integer In {100, 101, 102, 103, 104}
            Assert.Equal(0, tb.ExportDocument(doc, target & {".tif", ".jpg", ".png", ".pdf", ".pdf"}(f - 100), f))
        Next
        Using tif As Image = Image.FromFile(Path.Combine(folder, "out.tif"))
            ' The TIFF keeps both pages as frames.
            Assert.Equal(2, tif.GetFrameCount(FrameDimension.Page))
        End Using
        ' JPEG and PNG exports write one file per page, numbered from _0001.
        For Each f As String In {"out_0001.jpg", "out_0002.jpg", "out_0001.png", "out_0002.png"}
            Using img As Image = Image.FromFile(Path.Combine(folder, f))
                Assert.True(img.Width > 0, f)
            End Using
        Next
        ' Read as ASCII text to look for PDF markers: a two-page tree and DCTDecode, the JPEG
        ' filter, in the file the code-104 export left.
        Dim pdf As String = File.ReadAllText(Path.Combine(folder, "out.pdf"), Text.Encoding.ASCII)
        Assert.StartsWith("%PDF-", pdf)
        Assert.Contains("/Count 2", pdf)
        Assert.Contains("/DCTDecode", pdf)
        Dim back As String = "", pc, ro As Integer, v As String = ""   ' the PDF's page images come back as pages
        ' The PDF is imported back; v takes all the string outputs.
        Assert.Equal(0, tb.AddSinglePageDocument(folder & "\out.pdf", "Sceye", back, 0))
        Assert.Equal(0, tb.GetWorkspaceInfo_Document_ByDocIdentifier(back, pc, v, v, v, v, v, ro))
        Assert.Equal(2, pc)

        Dim d As String = "", prog, cur, pages, result As Integer, final As String = ""
        ' There is one progress entry per export, indices 0 to 4, each finished: the document,
        ' result 0, two pages, progress 100.
        For i As Integer = 0 To 4
            Assert.Equal(0, tb.GetExportProgress(i, d, prog, cur, pages, result, final))
            Assert.Equal({doc, "0", "2", "100"}, {d, CStr(result), CStr(pages), CStr(prog)})
        Next
        ' No sixth entry exists yet.
        Assert.True(tb.GetExportProgress(5, d, prog, cur, pages, result, final) < 0)
        ' without the +100 an existing file is kept and the export gets a new name
        Assert.Equal(0, tb.ExportDocument(doc, target & ".tif", 0))
        ' The code-0 export is entry 5; out.tif already exists, so it was written as out_1.tif,
        ' and final names that file.
        Assert.Equal(0, tb.GetExportProgress(5, d, prog, cur, pages, result, final))
        Assert.Equal(Path.Combine(folder, "out_1.tif"), final)
        ' After -1 clears the list, index 0 fails.
        Assert.Equal(0, tb.GetExportProgress(-1, d, prog, cur, pages, result, final))
        Assert.True(tb.GetExportProgress(0, d, prog, cur, pages, result, final) < 0)

        Dim split As String = Path.Combine(folder, "split")
        Directory.CreateDirectory(split)
        ' Unlike most calls, this one returns a count: the two pages written to split.
        Assert.Equal(2, tb.IntSplitTiffFile(folder & "\out.tif", split))
        ' Sorted because Directory.GetFiles gives no fixed order.
        Assert.Equal({"out_0001.tif", "out_0002.tif"}, Directory.GetFiles(split).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray())
    End Sub

    <Fact>
    Public Sub SettingsAreKeptInTheArchiveAndGlobalSettingsFiles()
        Dim root As String = NewTempFolder()
        Dim tb As Toolbox = OpenArchive(root)
        Dim v As String = "", n As Integer
        ' Archive settings: a string, a long, and a key whose |-separated parts form a path; the
        ' global setting goes through its own call.
        Assert.Equal(0, tb.SetSetting_String("Autoname", "Scan_#nnn#"))
        Assert.Equal(0, tb.SetSetting_Long("UseBase64", 1))
        Assert.Equal(0, tb.SetSetting_String("Workspace|PreviewSizes|Size2", "2048"))
        Assert.Equal(0, tb.SetGlobalSetting_String("Workspace|Export|PDFA", "1"))
        ' An unknown key answers -4.
        Assert.Equal(-4, tb.GetSetting_String("Missing", v))

        ' A second instance on the same root opens the existing archive, so the values must have
        ' been written to disk.
        Dim again As Toolbox = OpenArchive(root)
        Assert.Equal(0, again.GetSetting_String("Autoname", v))
        Assert.Equal("Scan_#nnn#", v)
        Assert.Equal(0, again.GetSetting_Long("UseBase64", n))
        Assert.Equal(1, n)
        Assert.Equal(0, again.GetGlobalSetting_String("Workspace|Export|PDFA", v))
        Assert.Equal("1", v)
        ' the file TorriMex and 002's converter read themselves
        Dim xml As New XmlDocument()
        ' The archive's Settings.xml lies in Archive_000 under root; each | in a key becomes a
        ' nested element under WorkspaceSettings/Settings, and the long is stored as the text 1.
        xml.Load(Path.Combine(root, "Archive_000", "Settings.xml"))
        Assert.Equal("1", xml.SelectSingleNode("WorkspaceSettings/Settings/UseBase64").InnerText)
        Assert.Equal("2048", xml.SelectSingleNode("WorkspaceSettings/Settings/Workspace/PreviewSizes/Size2").InnerText)
    End Sub

    <Fact>
    Public Sub LicenceQueriesRefuseAndActivationStoresNothing()
        Dim tb As Toolbox = OpenArchive(NewTempFolder())
        Dim status As String = "", source As String = "", until As String = ""
        ' Two rounds: the first also tries an activation, and the second checks that the queries
        ' answer the same afterwards.
        For round As Integer = 0 To 1
            ' TorriMex counts LICFILE as licensed when the result is not 0 or the status starts OK/PENDING
            Assert.Equal(0, tb.License_Query("LICFILE|12345|ASCN", status, source, until))
            ' The query succeeds, but the first |-separated field of the status is neither OK nor
            ' PENDING.
            Assert.DoesNotContain(status.Split("|"c)(0), {"OK", "PENDING"})
            Assert.Equal(0, tb.License_Query("Autoscan|12345|ABCD-EFGH", status, source, until))
            Assert.NotEqual("OK", status)
            ' The activation is expected to fail with a negative result.
            If round = 0 Then Assert.True(tb.License_CreateOrUpdate(1, "12345", "license@scanner-vendor.example", "ASCN", 1) < 0)
        Next
    End Sub

    <Fact>
    Public Sub ConverterOf002ReadsTheArchiveTheEngineWrote()
        Dim appData As String = NewTempFolder()
        ' The archive lies in a subfolder of the folder that APPDATA will point to for the
        ' converter.
        Dim tb As Toolbox = OpenArchive(Path.Combine(appData, "TorriMex"))
        Dim scan As String = ImportScan(tb)
        NewDocument(tb, "Rechnung", scan)
        ' Content to convert: the document name, page detail 1 and a setting.
        tb.SetPageDetails(scan, 1, "Seite")
        tb.SetSetting_String("Autoname", "Scan")
        ' Runs the converter under Mono with /convert, taken from the test's output folder and
        ' quoted for spaces; EnvironmentVariables only reach the child when UseShellExecute is
        ' False.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ConvertArchiveBase64.exe") & """ /convert") With {.UseShellExecute = False}
        psi.EnvironmentVariables("APPDATA") = appData
        ' MONO_IOMAP=all makes Mono resolve paths written with backslashes or a different letter
        ' case.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            ' Waits for the exit; the exit code is not checked.
            p.WaitForExit()
        End Using
        ' The expected value is the UTF-8 bytes of the original text in Base64.
        Dim b64 = Function(x As String) Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(x))
        Dim pc, ro As Integer, id As String = "", v As String = "", typ As String = "", name As String = "", c As String = "", m As String = "", text As String = ""
        ' Through the instance that is still open, the name, the page detail and the setting now
        ' read back Base64-encoded.
        Assert.Equal(0, tb.GetWorkspaceInfo_Document(0, pc, id, v, typ, name, c, m, ro))
        Assert.Equal(b64("Rechnung"), name)
        Assert.Equal(0, tb.GetPageDetails(scan, 1, text))
        Assert.Equal(b64("Seite"), text)
        Assert.Equal(0, tb.GetSetting_String("Autoname", text))
        Assert.Equal(b64("Scan"), text)
    End Sub

End Class
