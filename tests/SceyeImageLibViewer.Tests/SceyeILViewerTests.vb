Imports System.IO
Imports System.Text.RegularExpressions
Imports JalroNex
Imports SceyeImageLibViewer
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The viewer hosted on a form, on a three-page TIFF: 1200x1600 red, 600x400 green, 1000x700 blue (200 dpi).</summary>
Public Class SceyeILViewerTests
    Implements IDisposable

    Private ReadOnly m_folder As String = NewTempFolder()
    ''' <summary>
    ''' The form has a fixed size. The tests rely on the first page being shown at 600x800.
    ''' </summary>
    Private ReadOnly m_form As New Form With {.Width = 900, .Height = 700}
    Private ReadOnly v As New SceyeILViewer With {.Dock = DockStyle.Fill}
    Private ReadOnly m_tiff As String

    Public Sub New()
        ' In every page the top-left quarter is black and the rest is its colour (see PageSpec).
        ' Pixel checks use this to tell how a page was turned or cut.
        m_tiff = MakeTiff(Path.Combine(m_folder, "doc.tif"), 200,
                          New PageSpec(1200, 1600, Color.FromArgb(200, 40, 40)),
                          New PageSpec(600, 400, Color.FromArgb(40, 200, 40)),
                          New PageSpec(1000, 700, Color.FromArgb(40, 40, 200)))
        m_form.Controls.Add(v)
        m_form.Show()
        Pump()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_form.Close()
        m_form.Dispose()
    End Sub

    Private Function Open() As SceyeILViewer
        ' Every test that opens the TIFF first asserts that LoadFile returned 0.
        Assert.Equal(0, v.LoadFile(m_tiff))
        Pump()
        Return v
    End Function

    Private Sub SelectPage(i As Integer)
        ' Selecting a thumbnail is what switches the shown page; the pump lets the selection
        ' handler run.
        v.ListView1.Items(i).Selected = True
        Pump()
    End Sub

    Private Function PageSize(i As Integer) As Size
        ' Size is a structure, so it is copied out before the bitmap is disposed.
        Using b As Bitmap = v.GetPageBitmap(i)
            Return b.Size
        End Using
    End Function

    <Fact>
    Public Sub OpeningATiffShowsThumbnailsAndTheFirstPage()
        Open()
        Assert.Equal(3, v.PageCount)
        Assert.Equal(m_tiff, v.Filename)
        Assert.False(v.IsDirty)
        Assert.Equal(3, v.ImageList1.Images.Count)
        Assert.Equal("<< 1 >>", v.ListView1.Items(0).Text)
        ' the page is shown at medium size (800 px at most) ...
        Assert.Equal(New Size(600, 800), v.ImageBox1.Image.Size)
        ' ... and reloaded at full resolution on the first zoom
        v.ImageBox1.ZoomIn()
        ' The first zoom swaps the 600x800 preview for the full 1200x1600 page.
        Assert.Equal(New Size(1200, 1600), v.ImageBox1.Image.Size)
        Using b As Bitmap = v.GetPageBitmap(2)
            Assert.Equal(New Size(1000, 700), b.Size)
            Assert.Equal(200, CInt(b.HorizontalResolution))
            ' The black quarter of the 1000x700 page covers x below 250 and y below 175, so
            ' (10,10) is black and (500,500) is pure page blue.
            Assert.True(IsBlack(b.GetPixel(10, 10)))
            Assert.Equal(200, CInt(b.GetPixel(500, 500).B))
        End Using
    End Sub

    <Fact>
    Public Sub AFileThatIsNoTiffOpensNothing()
        Dim notTiff As String = Path.Combine(m_folder, "x.tif")
        File.WriteAllText(notTiff, "no image")
        Assert.Equal(-1, v.LoadFile(notTiff))
        Assert.Equal(0, v.PageCount)
        Assert.Equal("", v.Filename)
    End Sub

    <Fact>
    Public Sub RotatingRightBy90TurnsThePageClockwiseAndCancelKeepsIt()
        Open()
        ' The rotate menu opens TableLayoutPanel2. Button6 turns right by 90 degrees, and the
        ' preview goes from 600x800 to 800x600. Button3 accepts and closes the panel.
        v.RotatePageToolStripMenuItem.PerformClick()
        Assert.True(v.TableLayoutPanel2.Visible)
        v.Button6.PerformClick()
        Assert.Equal(New Size(800, 600), v.ImageBox1.Image.Size)
        v.Button3.PerformClick()
        Assert.False(v.TableLayoutPanel2.Visible)
        Assert.True(v.IsDirty)
        Using b As Bitmap = v.GetPageBitmap(0)
            Assert.Equal(New Size(1600, 1200), b.Size)
            ' Clockwise, a pixel at (x, y) moves to (1599 - y, x). The black 300x400 corner
            ' therefore lands at x 1200 to 1599 and y 0 to 299, which includes (1590,10).
            Assert.True(IsBlack(b.GetPixel(1590, 10)), "the black top-left corner went to the top right")
            Assert.False(IsBlack(b.GetPixel(10, 10)))
        End Using
        ' a save that fails leaves the change marked unsaved
        Assert.True(v.Save(Path.Combine(m_folder, "missing", "out.tif"), "tif||manual|||mode_lzw") < 0)
        Assert.True(v.IsDirty)

        ' turning and cancelling leaves the page as it was
        v.RotatePageToolStripMenuItem.PerformClick()
        v.Button6.PerformClick()
        ' Button4 cancels the turn that Button6 previewed, so the page stays 1600x1200.
        v.Button4.PerformClick()
        Assert.Equal(New Size(1600, 1200), PageSize(0))
    End Sub

    <Fact>
    Public Sub DeletingAPageRemovesItAndSelectsTheNext()
        Open()
        SelectPage(1)
        ' Deleting the selected middle page moves the blue 1000x700 page to index 1, and that
        ' index is then selected.
        v.DeletePageToolStripMenuItem.PerformClick()
        Assert.Equal(2, v.PageCount)
        Assert.True(v.IsDirty)
        Assert.Equal(1, v.ListView1.SelectedIndices(0))
        Assert.Equal(New Size(1000, 700), PageSize(1))
    End Sub

    <Fact>
    Public Sub DeletingEveryPageLeavesAnEmptyView()
        Open()
        For i = 1 To 3
            ' Each click removes one page; the pump lets the next page become selected before the
            ' next delete.
            v.DeletePageToolStripMenuItem.PerformClick()
            Pump()
        Next
        Assert.Equal(0, v.PageCount)
        Assert.Null(v.ImageBox1.Image)
        ' With no page left, the image is Nothing, and redrawing the empty box must not throw.
        v.ImageBox1.Refresh()
    End Sub

    <Fact>
    Public Sub CroppingKeepsTheSelectedPartAndIgnoresSmallSelections()
        Open()
        ' the box shows the page at half size (600x800): this selects its middle quarter
        v.CropToolStripMenuItem.PerformClick()
        Assert.True(v.TableLayoutPanel3.Visible)
        ' The selection is in shown coordinates, which are half size. On the 1200x1600 page it
        ' becomes (300,400) with size 600x800, so the black corner (x below 300, y below 400) is
        ' cut away.
        v.ImageBox1.SelectionRegion = New RectangleF(150, 200, 300, 400)
        v.Btn_Crop_OK.PerformClick()
        Assert.False(v.TableLayoutPanel3.Visible)
        Assert.True(v.IsDirty)
        Using b As Bitmap = v.GetPageBitmap(0)
            Assert.Equal(New Size(600, 800), b.Size)
            Assert.False(IsBlack(b.GetPixel(5, 5)), "the black corner was cut away")
        End Using

        v.CropToolStripMenuItem.PerformClick()
        ' A 64 px wide selection is treated as too small, and the crop leaves the page unchanged.
        v.ImageBox1.SelectionRegion = New RectangleF(0, 0, 64, 300)
        v.Btn_Crop_OK.PerformClick()
        Assert.Equal(New Size(600, 800), PageSize(0))
    End Sub

    <Fact>
    Public Sub SavingAsTiffWritesAllPagesWithTheirResolution()
        Open()
        Dim target As String = Path.Combine(m_folder, "out.tif")
        ' Options are separated by "|" and the file format comes first. On success Save returns 0
        ' and clears IsDirty.
        Assert.Equal(0, v.Save(target, "tif||manual|||mode_lzw"))
        Assert.False(v.IsDirty)

        ' A second viewer with no form reads the file back, to check the page count, sizes and
        ' dpi.
        Using w As New SceyeILViewer
            Assert.Equal(0, w.LoadFile(target))
            Assert.Equal(3, w.PageCount)
            Using b As Bitmap = w.GetPageBitmap(1)
                Assert.Equal(New Size(600, 400), b.Size)
                Assert.Equal(200, CInt(b.HorizontalResolution))
                ' The black corner of the 600x400 page ends at (150,100), so (300,300) is page
                ' green.
                Assert.Equal(200, CInt(b.GetPixel(300, 300).G))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SavingAsPdfEmbedsOnePageImagePerPage()
        Open()
        Dim target As String = Path.Combine(m_folder, "out.pdf")
        Assert.Equal(0, v.Save(target, "pdf|80|manual|||mode_jpeg"))
        ' Code page 28591 maps each byte to one character, so binary JPEG data cannot break the
        ' text searches below.
        Dim pdf As String = File.ReadAllText(target, Text.Encoding.GetEncoding(28591))
        Assert.StartsWith("%PDF-", pdf)
        Assert.Contains("/Count 3", pdf)
        ' There is one JPEG (DCTDecode) image per page.
        Assert.Equal(3, Regex.Matches(pdf, "/Subtype /Image /Width \d+ /Height \d+ /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode").Count)
        ' 1200x1600 px at 200 dpi is 432x576 pt
        Assert.Contains("/MediaBox [0 0 432.00 576.00]", pdf)
        Assert.EndsWith("%%EOF" & vbLf, pdf)
    End Sub

    <Fact>
    Public Sub AutomaticNamingSavesIntoTheTargetFolder()
        Open()
        Dim target As String = NewTempFolder()
        ' With "automatic" in the third field, the path argument is empty and the files go to the
        ' folder given in the fourth field, one file per page.
        Assert.Equal(0, v.Save("", "jpg|90|automatic|" & target & "||mode_jpeg"))
        Dim files As String() = Directory.GetFiles(target)
        Assert.Equal(3, files.Length)
        ' Of the three names, the shortest is checked against the bare date_time pattern.
        Assert.Matches("^\d{8}_\d{6}\.jpg$", Path.GetFileName(files.OrderBy(Function(f) f.Length).First()))
    End Sub

    <Fact>
    Public Sub CutAndPasteMovesAPageThroughThePageClipboard()
        Open()
        SelectPage(2)
        ' Cutting page 2 (blue) and pasting with page 0 selected puts the blue page first and
        ' moves the red page to index 1.
        v.CutToolstripMenuItem.PerformClick()
        Assert.Equal(2, v.PageCount)
        SelectPage(0)
        v.PasteToolstripMenuItem.PerformClick()
        Assert.Equal(3, v.PageCount)
        Assert.Equal(New Size(1000, 700), PageSize(0))
        Assert.Equal(New Size(1200, 1600), PageSize(1))
        Assert.Equal(0, v.ListView1.SelectedIndices(0))

        ' a cut whose copy to the page clipboard fails keeps the page
        Dim clip As String = Path.Combine(Environment.GetEnvironmentVariable("TEMP"), "LandatorImageLib_clipboard.tif")
        File.Delete(clip)
        Directory.CreateDirectory(clip)
        Try
            v.CutToolstripMenuItem.PerformClick()
            Assert.Equal(3, v.PageCount)
        Finally
            ' Finally removes the folder so that later cuts can write the file again.
            Directory.Delete(clip)
        End Try
    End Sub

    <Fact>
    Public Sub AScannedPageIsAppendedFromSharedMemory()
        Open()
        ' A unique name keeps this mapping apart from any other shared memory.
        Dim name As String = "test-" & Guid.NewGuid().ToString("N")
        ' A 301 px row is 903 bytes, which is not a multiple of four. A copy that ignored row
        ' padding would shift the last pixel (300,202) checked below.
        Using scan As New Bitmap(301, 203, Imaging.PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(scan)
                g.Clear(Color.FromArgb(10, 120, 230))
            End Using
            Dim hMap, lpMem As IntPtr
            Assert.True(CreateSharedMemory(name, scan.Width, scan.Height, 0, hMap, lpMem))
            Dim data = scan.LockBits(New Rectangle(Point.Empty, scan.Size), Imaging.ImageLockMode.ReadOnly, scan.PixelFormat)
            CopyBitmapToSharedMem(hMap, lpMem, scan, data)
            scan.UnlockBits(data)
            Assert.Equal(0, v.AppendImageFromSharedMem(name, 301, 203, 24, 300))
            ' The memory is released only after AppendImageFromSharedMem has returned.
            ReleaseSharedMemory(hMap, lpMem)
        End Using
        Assert.Equal(4, v.PageCount)
        Assert.True(v.IsDirty)
        ' The appended page becomes the fourth page and is selected.
        Assert.Equal(3, v.ListView1.SelectedIndices(0))
        Using b As Bitmap = v.GetPageBitmap(3)
            Assert.Equal(New Size(301, 203), b.Size)
            Assert.Equal(Color.FromArgb(10, 120, 230).ToArgb(), b.GetPixel(300, 202).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub CopyingThePageImageAsksForItsSizeAndPutsItOnTheClipboard()
        Open()
        SelectPage(1)
        Dim offer As String = ""
        Dim seen = AnswerNextWindow("", Sub(f)
                                            ' The handler reads the size offer on Button3 before
                                            ' clicking it, so the copy goes ahead at that size.
                                            Dim q = DirectCast(f, frmQueryResize)
                                            offer = q.Button3.Text
                                            q.Button3.PerformClick()
                                        End Sub)
        v.CopyImageToClipboardToolStripMenuItem.PerformClick()
        Assert.Contains("set size of image being copied to clipboard", seen)
        ' 70 % of the 600x400 px page at 200 dpi
        Assert.Contains("420 x 280", offer)
        ' 420 px at 200 dpi is 2.1 in, or 5.33 cm, and 280 px is 1.4 in, or 3.56 cm; both are
        ' rounded to one decimal.
        Assert.Contains("5.3 cm x 3.6 cm", offer)
        ' (Mono's clipboard cannot hand an image back to the same process, so only its presence is checked)
        Assert.True(Clipboard.ContainsImage())
    End Sub

    <Fact>
    Public Sub PrintingToANamedPrinterWritesThePrintJob()
        Open()
        Assert.Equal(0, v.Print("Office Printer"))
        ' no printer here: the job goes into a PDF file in the TEMP folder
        Dim jobs As String() = Directory.GetFiles(Path.Combine(Environment.GetEnvironmentVariable("TEMP"), "LandatorImageLib_print"), "Office Printer_*.pdf")
        ' Earlier runs can leave older jobs behind, so the newest file is read.
        Dim pdf As String = File.ReadAllText(jobs.OrderBy(Function(f) File.GetLastWriteTime(f)).Last(), Text.Encoding.GetEncoding(28591))
        Assert.Contains("/Count 3", pdf)
    End Sub

End Class
