Imports System.Drawing.Imaging
Imports System.IO
Imports JalroNex
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class JalroNexTests

    Private Shared Function NewName() As String
        ' The 32 hex digits of a GUID in "N" format give every test its own block name, so a block
        ' left behind by an earlier run never collides with a new one.
        Return "test-" & Guid.NewGuid().ToString("N")
    End Function

    ''' <summary>Puts the bitmap into a new block; the caller releases hMap/lpMem.</summary>
    Private Shared Sub Share(name As String, bmp As Bitmap, ByRef hMap As IntPtr, ByRef lpMem As IntPtr)
        Assert.True(CreateSharedMemory(name, bmp.Width, bmp.Height, 0, hMap, lpMem))
        ' The bits are locked in the bitmap's own pixel format, so the copy sees the raw rows,
        ' stride padding included. Scan0 is only valid until UnlockBits, which is why the unlock
        ' comes after the copy.
        Dim data As BitmapData = bmp.LockBits(New Rectangle(Point.Empty, bmp.Size), ImageLockMode.ReadOnly, bmp.PixelFormat)
        Assert.True(CopyBitmapToSharedMem(hMap, lpMem, bmp, data))
        bmp.UnlockBits(data)
    End Sub

    <Fact>
    Public Sub ABitmapMakesTheRoundTripThroughNamedSharedMemory()
        ' an odd width, so every row is padded to 4 bytes
        Using src As New Bitmap(37, 5, PixelFormat.Format24bppRgb), back As New Bitmap(37, 5, PixelFormat.Format24bppRgb),
              copy As New Bitmap(37, 5, PixelFormat.Format24bppRgb)
            For y = 0 To 4
                For x = 0 To 36
                    ' Each channel stays within 0..255, which Color.FromArgb requires: x * 6
                    ' reaches 216 at x = 36, y * 50 reaches 200, and 255 - x drops no lower than
                    ' 219.
                    src.SetPixel(x, y, Color.FromArgb(x * 6, y * 50, 255 - x))
                Next
            Next
            Dim name As String = NewName()
            Dim hMap, lpMem As IntPtr
            Share(name, src, hMap, lpMem)
            ' The 112 is a worked size: 37 pixels at 3 bytes each make 111 bytes, padded up to 112
            ' per row, and 5 rows make 560 bytes. The block appears as a file under /dev/shm, so
            ' its length can be checked directly.
            Assert.True(New FileInfo("/dev/shm/" & name).Length >= 112 * 5)
            Assert.True(GetColorBitmapFromSharedMem(name, 112 * 5, back))
            Assert.True(CopyBitmap(hMap, lpMem, copy))
            For y = 0 To 4
                For x = 0 To 36
                    Assert.Equal(src.GetPixel(x, y).ToArgb(), back.GetPixel(x, y).ToArgb())
                    Assert.Equal(src.GetPixel(x, y).ToArgb(), copy.GetPixel(x, y).ToArgb())
                Next
            Next
            ReleaseSharedMemory(hMap, lpMem)
            ' Releasing the handles removes the named block, so a later lookup by the same name
            ' fails.
            Assert.False(File.Exists("/dev/shm/" & name))
            Assert.False(GetColorBitmapFromSharedMem(name, 112 * 5, back))
        End Using
    End Sub

    <Fact>
    Public Sub TheNativeLibraryTakesAGreyPageAndHandsItBackInColour()
        Dim w As New Wrapper
        Dim count As UInt32
        ' Before Init the library answers -3 rather than a page count.
        Assert.Equal(-3, w.GetPageCount(count))
        Assert.Equal(0, w.Init(AppDomain.CurrentDomain.BaseDirectory))

        Using grey As New Bitmap(7, 3, PixelFormat.Format8bppIndexed)
            Dim data As BitmapData = grey.LockBits(New Rectangle(0, 0, 7, 3), ImageLockMode.WriteOnly, grey.PixelFormat)
            For y = 0 To 2
                ' The row is copied into a local so the lambda captures this iteration's value,
                ' not the loop variable.
                Dim row As Integer = y
                ' Only the 7 pixel bytes of each row are written, at Scan0 + y * Stride. The
                ' stride is padded beyond 7, so the rows cannot be written as one run.
                Runtime.InteropServices.Marshal.Copy(Enumerable.Range(0, 7).Select(Function(x) CByte(x * 30 + row)).ToArray(), 0, data.Scan0 + y * data.Stride, 7)
            Next
            grey.UnlockBits(data)
            Dim name As String = NewName()
            Dim hMap, lpMem As IntPtr
            Share(name, grey, hMap, lpMem)
            ' Of these arguments, only the 150 is checked again: GetFullImageSize reports it as
            ' the page's dpi.
            Assert.Equal(0, w.InsertImageFromSharedMem(name, -1, 7, 3, 24, 2, 150, 100, 800))
            ReleaseSharedMemory(hMap, lpMem)
        End Using

        Assert.Equal(0, w.GetPageCount(count))
        Assert.Equal(1UI, count)
        Dim iW, iH, iStride, iTotal, iDpi As UInt32
        Assert.Equal(0, w.GetFullImageSize(0, iW, iH, iStride, iTotal, iDpi))
        ' Worked sizes: the 7 pixels at 3 bytes make 21 bytes, padded to a stride of 24. The total
        ' is 24 * 3 rows = 72, and the dpi of 150 was given at insert.
        Assert.Equal({7UI, 3UI, 24UI, 72UI, 150UI}, {iW, iH, iStride, iTotal, iDpi})
        Dim outName As String = NewName()
        Dim hOut, lpOut As IntPtr
        ' The output block is sized with the iTotal just reported, so GetFullImage has room for
        ' the whole page.
        Assert.True(CreateSharedMemory(outName, 7, 3, iTotal, hOut, lpOut))
        Assert.Equal(0, w.GetFullImage(outName, 0, iTotal))
        Using page As New Bitmap(7, 3, PixelFormat.Format24bppRgb)
            Assert.True(CopyBitmap(hOut, lpOut, page))
            ' Pixel (5, 2) held the grey value 5 * 30 + 2 = 152, and the colour page repeats that
            ' value in all three channels.
            Assert.Equal(Color.FromArgb(152, 152, 152).ToArgb(), page.GetPixel(5, 2).ToArgb())
        End Using
        ReleaseSharedMemory(hOut, lpOut)

        ' a block that does not exist
        Assert.Equal(-2, w.GetFullImage(NewName(), 0, iTotal))
        ' The book now holds only page 0, so index 5 is out of range and gives -1.
        Assert.Equal(-1, w.DeletePage(5))
        Assert.Equal(0, w.Free())
    End Sub

End Class
