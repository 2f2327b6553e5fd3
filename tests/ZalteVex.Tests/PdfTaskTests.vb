Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit
Imports ZalteVex

''' <summary>Jobs that clsPdfTask hands to scpdf.exe (the stand-in under stubs/scpdf) beside the exe.</summary>
Public Class PdfTaskTests

    ''' <summary>
    ''' Every TIFF and PDF of one test instance goes into this folder.
    ''' </summary>
    Private ReadOnly m_folder As String = NewTempFolder()

    ''' <summary>An uncompressed 8-bit grey TIFF of 160 x 240 pixels at 80 dpi with the given number of pages.</summary>
    Private Function MakeTiff(strName As String, iPages As Integer) As String
        Const W As Integer = 160, H As Integer = 240, N As Integer = 12
        Dim strFile As String = Path.Combine(m_folder, strName)
        Using bw As New BinaryWriter(File.Create(strFile))
            bw.Write(New Byte() {&H49, &H49, 42, 0})
            bw.Write(8)
            For p As Integer = 0 To iPages - 1
                Dim iIfd As Integer = CInt(bw.BaseStream.Position)
                ' Each IFD is 2 bytes of count, 12 bytes per entry and a 4-byte next offset,
                ' followed by 16 bytes of resolution and then the pixels. For the first page, iIfd
                ' 8 gives iRes 158, iData 174 and the next IFD at 174 + 38400 = 38574.
                Dim iRes As Integer = iIfd + 2 + N * 12 + 4, iData As Integer = iRes + 16
                ' A next offset of 0 ends the chain at the last page.
                Dim iNext As Integer = If(p < iPages - 1, iData + W * H, 0)
                bw.Write(CShort(N))
                ' Each entry is tag, type, count 1 and value. A 4-byte Write of a short value
                ' leaves it in the first two bytes, which is where a little-endian TIFF expects
                ' it.
                For Each e As Integer() In {({256, 3, W}), ({257, 3, H}), ({258, 3, 8}), ({259, 3, 1}), ({262, 3, 1}), ({273, 4, iData}),
                                            ({277, 3, 1}), ({278, 3, H}), ({279, 4, W * H}), ({282, 5, iRes}), ({283, 5, iRes + 8}), ({296, 3, 2})}
                    bw.Write(CShort(e(0))) : bw.Write(CShort(e(1))) : bw.Write(1) : bw.Write(e(2))
                Next
                bw.Write(iNext)
                ' The two resolution values are 80/1 each, so 160 x 240 pixels are 2 x 3 inches.
                bw.Write(New Integer() {80, 1, 80, 1}.SelectMany(Function(v) BitConverter.GetBytes(v)).ToArray())
                ' Every page has one grey level, 60 times its number, so pages differ. CByte
                ' throws from p = 5 on, which limits this to five pages.
                bw.Write(Enumerable.Repeat(CByte(60 * p), W * H).ToArray())
            Next
        End Using
        Return strFile
    End Function

    Private Shared Function PageCount(strPdf As String) As Integer
        ' Code page 28591 maps each byte to one character, so binary PDF data does not disturb the
        ' search. The lookahead counts page objects but not the /Pages node.
        Return Regex.Matches(File.ReadAllText(strPdf, Text.Encoding.GetEncoding(28591)), "/Type\s*/Page(?!s)").Count
    End Function

    <Fact>
    Public Sub MergeMakesOnePdfPagePerTiffPage()
        Dim T As New clsPdfTask
        T.AddFile(MakeTiff("a.tif", 3))
        T.AddFile(MakeTiff("b.tif", 1))
        T.Task = "multimergefromtiff"
        T.TargetFolder = m_folder
        T.TargetFilename = "export.pdf"
        ' The job is written first. Execute takes its path, and ErrorCode, ResultCount and
        ' GetResult are read back from the job afterwards.
        Dim strJob As String = T.SaveAndGetPathToJob()

        Assert.Equal(0, T.Execute(strJob))
        Assert.Equal("0", T.ErrorCode)
        Assert.Equal(1, T.ResultCount)
        Dim strPdf As String = Path.Combine(m_folder, "export.pdf")
        Assert.Equal(strPdf, T.GetResult(0))
        ' Three pages plus one give four.
        Assert.Equal(4, PageCount(strPdf))
        ' 160 x 240 pixels at 80 dpi are 2 x 3 inches
        Assert.Contains("/MediaBox[0 0 144 216]", File.ReadAllText(strPdf))
    End Sub

    <Fact>
    Public Sub PrintWithoutThatPrinterGivesThePageRangeAsPdf()
        Dim T As New clsPdfTask With {.Task = "multimergefromtiffandprint", .TargetFolder = m_folder, .TargetFilename = "print.pdf"}
        T.AddFile(MakeTiff("p.tif", 4))
        ' The first option names a printer that does not exist. The result is then a PDF that
        ' holds only pages 2 to 3 of the four.
        For Each strOption As String In {"No Such Printer", "2", "3", "1", "80"}
            T.AddOption(strOption)
        Next

        Assert.Equal(0, T.Execute(T.SaveAndGetPathToJob()))
        Assert.Equal("0", T.ErrorCode)
        Assert.Equal(2, PageCount(T.GetResult(0)))
    End Sub

    <Fact>
    Public Sub FailuresComeBackInTheJob()
        Dim T As New clsPdfTask With {.Task = "multimergefromtiff", .TargetFolder = m_folder, .TargetFilename = "export.pdf"}
        T.AddFile(Path.Combine(m_folder, "missing.tif"))
        ' Execute still returns 0 because the job ran. The failure shows up as ErrorCode 3, with
        ' the file named and no PDF written.
        Assert.Equal(0, T.Execute(T.SaveAndGetPathToJob()))
        Assert.Equal("3", T.ErrorCode)
        Assert.Contains("missing.tif", T.ErrorDescription)
        Assert.Equal(0, T.ResultCount)
        Assert.False(File.Exists(Path.Combine(m_folder, "export.pdf")))

        ' The same task object is reused, and the new job is written over the old one.
        T.Task = "unknowntask"
        Assert.Equal(0, T.Execute(T.SaveAndGetPathToJob()))
        Assert.Equal("1", T.ErrorCode)

        ' a folder without job.xml is not started at all
        Assert.Equal(-1, T.Execute(NewTempFolder()))
    End Sub

End Class
