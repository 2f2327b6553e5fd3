Imports System.IO

''' <summary>Writes small uncompressed multipage RGB TIFF files for the tests (Mono's GDI+ cannot).</summary>
Public Module TestTiff

    ''' <summary>One page: its size and colour; its top-left quarter (w/4 x h/4) is black.</summary>
    Public Structure PageSpec
        ''' <summary>
        ''' The page size is in pixels, and the black quarter is W \ 4 by H \ 4.
        ''' </summary>
        Public W, H As Integer
        Public Colour As Color
        Public Sub New(w As Integer, h As Integer, colour As Color)
            Me.W = w : Me.H = h : Me.Colour = colour
        End Sub
    End Structure

    Public Function MakeTiff(path As String, dpi As Integer, ParamArray pages() As PageSpec) As String
        Using fs As New FileStream(path, FileMode.Create), w As New BinaryWriter(fs)
            w.Write(New Byte() {&H49, &H49, 42, 0})
            ' link holds the position of the 4-byte field that must point to the next page's entry
            ' block. At first this is the header's field; after that it is the field written after
            ' each block.
            Dim link As Long = fs.Position
            ' A 0 here, and at the end of each block, ends the chain until the next page patches
            ' it.
            w.Write(0)
            For Each p In pages
                Dim data As Long = fs.Position
                ' One row is 3 bytes per pixel in R, G, B order; a 1200 px row is 3600 bytes.
                Dim row(p.W * 3 - 1) As Byte
                For y As Integer = 0 To p.H - 1
                    For x As Integer = 0 To p.W - 1
                        Dim c As Color = If(x < p.W \ 4 AndAlso y < p.H \ 4, Color.Black, p.Colour)
                        row(x * 3) = c.R : row(x * 3 + 1) = c.G : row(x * 3 + 2) = c.B
                    Next
                    w.Write(row)
                Next
                ' The pad byte puts the values and entry block that follow on an even offset.
                If fs.Position Mod 2 = 1 Then w.Write(CByte(0))
                Dim bps As Long = fs.Position
                ' The three 8-bit sample sizes and the dpi/1 pair do not fit inside an entry, so
                ' they are written here and the entries give their offsets.
                w.Write(CShort(8)) : w.Write(CShort(8)) : w.Write(CShort(8))
                Dim res As Long = fs.Position
                w.Write(dpi) : w.Write(1)
                Dim ifd As Long = fs.Position
                ' The previous link is patched to point at this block, and writing then continues
                ' at the block.
                fs.Position = link : w.Write(CInt(ifd)) : fs.Position = ifd
                ' Each entry is a tag, a field type, a count and a value or offset. The strip byte
                ' count is W × H × 3, for example 1200 × 1600 × 3 = 5,760,000. The two
                ' field-type-5 entries share the same dpi/1 pair.
                Dim entries = {({256, 4, 1, p.W}), ({257, 4, 1, p.H}), ({258, 3, 3, CInt(bps)}), ({259, 3, 1, 1}), ({262, 3, 1, 2}),
                               ({273, 4, 1, CInt(data)}), ({277, 3, 1, 3}), ({278, 4, 1, p.H}), ({279, 4, 1, p.W * p.H * 3}),
                               ({282, 5, 1, CInt(res)}), ({283, 5, 1, CInt(res)}), ({296, 3, 1, 2})}
                w.Write(CShort(entries.Length))
                For Each e In entries
                    w.Write(CShort(e(0))) : w.Write(CShort(e(1))) : w.Write(e(2))
                    ' Entries of field type 3 with count 1 write a 16-bit value plus a 16-bit pad;
                    ' all other entries write a 32-bit value or offset.
                    If e(1) = 3 AndAlso e(2) = 1 Then w.Write(CShort(e(3))) : w.Write(CShort(0)) Else w.Write(e(3))
                Next
                link = fs.Position
                w.Write(0)
            Next
        End Using
        Return path
    End Function

    Public Function IsBlack(c As Color) As Boolean
        ' Every page colour has one channel at 200, so only the black corner, or near-black pixels
        ' left by resizing, count as black.
        Return c.R < 30 AndAlso c.G < 30 AndAlso c.B < 30
    End Function

End Module
