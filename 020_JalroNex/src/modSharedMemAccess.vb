Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports System.Runtime.InteropServices

''' <summary>
''' Images passed between the camera, the programs and the native engines through named shared
''' memory. A block named N is the POSIX shared memory object N (the file /dev/shm/N), which the
''' native engines open with shm_open(N).
''' Pixel layout of every block: the rows top-down, each row padded to a multiple of 4 bytes (the
''' stride of a GDI bitmap), 3 bytes per pixel in B,G,R order for colour (24 bpp) or 1 byte per
''' pixel for greyscale and black/white (8 bpp); no header.
''' </summary>
Public Module modSharedMemAccess

    Private Const SHM_FOLDER As String = "/dev/shm/"

    ''' <summary>One mapped block, kept alive behind the handle that CreateSharedMemory returns.</summary>
    Private Class SharedBlock
        Public Name As String
        Public File As MemoryMappedFile
        Public View As MemoryMappedViewAccessor
    End Class

    Private Function RowStride(iWidth As Integer, iBytesPerPixel As Integer) As Integer
        Return (iWidth * iBytesPerPixel + 3) And Not 3
    End Function

    ''' <summary>
    ''' Creates (or opens) the block <paramref name="strName"/> of at least <paramref name="iSize"/>
    ''' bytes, and at least one 24 bpp image of the given size, and maps it: <paramref name="hMap"/>
    ''' is the handle for CopyBitmap, CopyBitmapToSharedMem and ReleaseSharedMemory,
    ''' <paramref name="lpMemory"/> the address of its first byte.
    ''' </summary>
    Public Function CreateSharedMemory(ByVal strName As String, ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal iSize As Long,
                                       ByRef hMap As IntPtr, ByRef lpMemory As IntPtr) As Boolean
        Try
            Dim lSize As Long = Math.Max(iSize, CLng(RowStride(iWidth, 3)) * iHeight)
            Dim block As New SharedBlock With {.Name = strName}
            Using fs As New FileStream(SHM_FOLDER & strName, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
                If fs.Length < lSize Then fs.SetLength(lSize)
                block.File = MemoryMappedFile.CreateFromFile(fs, Nothing, fs.Length, MemoryMappedFileAccess.ReadWrite, HandleInheritability.None, True)
            End Using
            block.View = block.File.CreateViewAccessor()
            Dim p As IntPtr = block.View.SafeMemoryMappedViewHandle.DangerousGetHandle()
            lpMemory = IntPtr.Add(p, CInt(block.View.PointerOffset))
            hMap = GCHandle.ToIntPtr(GCHandle.Alloc(block))
            Return True
        Catch ex As Exception
            hMap = IntPtr.Zero
            lpMemory = IntPtr.Zero
            Return False
        End Try
    End Function

    ''' <summary>Unmaps the block and removes its name.</summary>
    Public Sub ReleaseSharedMemory(ByVal hMap As IntPtr, ByVal lpMemory As IntPtr)
        If hMap = IntPtr.Zero Then Exit Sub
        Dim h As GCHandle = GCHandle.FromIntPtr(hMap)
        Dim block As SharedBlock = CType(h.Target, SharedBlock)
        h.Free()
        block.View.Dispose()
        block.File.Dispose()
        File.Delete(SHM_FOLDER & block.Name)
    End Sub

    ''' <summary>Copies the locked bitmap's pixels (<paramref name="data"/>) into the mapped block.</summary>
    Public Function CopyBitmapToSharedMem(ByVal hMap As IntPtr, ByVal lpMemory As IntPtr, ByVal bmp As Bitmap, ByVal data As Imaging.BitmapData) As Boolean
        If lpMemory = IntPtr.Zero Then Return False
        Dim iStride As Integer = RowStride(bmp.Width, If(data.PixelFormat = Imaging.PixelFormat.Format24bppRgb, 3, 1))
        Dim row(iStride - 1) As Byte
        For y As Integer = 0 To bmp.Height - 1
            Marshal.Copy(IntPtr.Add(data.Scan0, y * data.Stride), row, 0, iStride)
            Marshal.Copy(row, 0, IntPtr.Add(lpMemory, y * iStride), iStride)
        Next
        Return True
    End Function

    ''' <summary>Fills the bitmap (its own size and pixel format) from the mapped block.</summary>
    Public Function CopyBitmap(ByVal hMap As IntPtr, ByVal lpMemory As IntPtr, ByVal bmp As Bitmap) As Boolean
        If lpMemory = IntPtr.Zero Then Return False
        Dim block As SharedBlock = CType(GCHandle.FromIntPtr(hMap).Target, SharedBlock)
        Return FillBitmap(block.View, block.View.Capacity, bmp)
    End Function

    ''' <summary>Fills a 24 bpp bitmap from the named block; False when there is no such block.</summary>
    Public Function GetColorBitmapFromSharedMem(ByVal strName As String, ByVal iSize As Long, ByVal bmp As Bitmap) As Boolean
        Return ReadNamed(strName, iSize, bmp)
    End Function

    ''' <summary>Fills an 8 bpp bitmap from the named block; False when there is no such block.</summary>
    Public Function GetGreyscaleBitmapFromSharedMem(ByVal strName As String, ByVal iSize As Long, ByVal bmp As Bitmap) As Boolean
        Return ReadNamed(strName, iSize, bmp)
    End Function

    Private Function ReadNamed(strName As String, iSize As Long, bmp As Bitmap) As Boolean
        Dim strPath As String = SHM_FOLDER & strName
        If Not File.Exists(strPath) Then Return False
        Try
            Using fs As New FileStream(strPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                If fs.Length = 0 Then Return False
                Using mmf As MemoryMappedFile = MemoryMappedFile.CreateFromFile(fs, Nothing, 0, MemoryMappedFileAccess.Read, HandleInheritability.None, True),
                      view As MemoryMappedViewAccessor = mmf.CreateViewAccessor(0, 0, MemoryMappedFileAccess.Read)
                    Return FillBitmap(view, Math.Min(iSize, fs.Length), bmp)
                End Using
            End Using
        Catch ex As IOException
            Return False
        End Try
    End Function

    Private Function FillBitmap(view As MemoryMappedViewAccessor, lAvailable As Long, bmp As Bitmap) As Boolean
        Dim iBpp As Integer = If(bmp.PixelFormat = Imaging.PixelFormat.Format24bppRgb, 3, 1)
        Dim iStride As Integer = RowStride(bmp.Width, iBpp)
        Dim data As Imaging.BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), Imaging.ImageLockMode.WriteOnly, bmp.PixelFormat)
        Try
            Dim row(iStride - 1) As Byte
            For y As Integer = 0 To bmp.Height - 1
                If CLng(y + 1) * iStride > lAvailable Then Exit For
                view.ReadArray(CLng(y) * iStride, row, 0, iStride)
                Marshal.Copy(row, 0, IntPtr.Add(data.Scan0, y * data.Stride), iStride)
            Next
        Finally
            bmp.UnlockBits(data)
        End Try
        Return True
    End Function

End Module
