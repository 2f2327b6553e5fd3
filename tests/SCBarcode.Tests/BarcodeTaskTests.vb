Imports System.IO
Imports SCBarcode
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class BarcodeTaskTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder and a file that
    ''' does not exist yet.
    ''' </summary>
    Private ReadOnly m_file As String = Path.Combine(NewTempFolder(), "task.xml")

    <Fact>
    Public Sub ATaskSavedAsXmlReadsBackWithItsOptionsAndResults()
        Dim task As New BarcodeTask With {.ImageFilePath = "C:\scans\page1.jpg"}
        ' The region is given as left 10, top 20, right 110, bottom 70, the order in which
        ' GetRegion returns it.
        Assert.Equal(0, task.AddReadOption("QRCode", 10, 20, 110, 70))
        Assert.Equal(0, task.AddReadOption("Code39"))
        Dim payload As Byte() = {1, 2, 3, 255}
        ' The byte 255 checks that bytes above 127 survive the Base64 round trip.
        Assert.Equal(0, task.AddResult("QRCode", 12, 22, 100, 60, "ABC-123", BarcodeResult.ConvertToBase64(payload)))
        Assert.Equal(0, task.SaveToFile(m_file))

        Dim back As New BarcodeTask()
        Assert.Equal(0, back.ReadFromFile(m_file))
        Assert.Equal("C:\scans\page1.jpg", back.ImageFilePath)
        Assert.Equal(2, back.OptionCount)
        Dim o As New BarcodeReadOption()
        back.GetReadOption(0, o)
        Dim l, t, r, b As Integer
        o.GetRegion(l, t, r, b)
        ' Values are compared as strings so the type and the four coordinates fit in one array.
        Assert.Equal({"QRCode", "10", "20", "110", "70"}, {o.BarcodeType, l, t, r, b}.Select(Function(x) x.ToString()).ToArray())
        back.GetReadOption(1, o)
        Assert.Equal("Code39", o.BarcodeType)

        Assert.Equal(1, back.ResultCount)
        Dim res As New BarcodeResult()
        Assert.Equal(0, back.GetResult(0, res))
        res.GetRegion(l, t, r, b)
        Assert.Equal({"QRCode", "ABC-123", "12", "22", "100", "60"}, {res.BarcodeType, res.BarcodeText, l, t, r, b}.Select(Function(x) x.ToString()).ToArray())
        Assert.Equal(payload, BarcodeResult.ConvertFromBase64(res.BarcodeBinaryData))
    End Sub

    <Fact>
    Public Sub ARegionCountsOnlyWhenRightAndBottomExceedLeftAndTop()
        Dim task As New BarcodeTask()
        task.AddReadOption("EAN13")
        ' Right 50 does not exceed left 50, so no region is stored, yet the call still returns 0.
        Assert.Equal(0, task.SetReadOptionRegion(0, 50, 0, 50, 30))
        ' The option is pre-filled with 1, 1, 2, 2 to show that GetReadOption leaves the region
        ' alone when none is set.
        Dim o As New BarcodeReadOption("", 1, 1, 2, 2)
        task.GetReadOption(0, o)
        Dim l, t, r, b As Integer
        o.GetRegion(l, t, r, b)
        Assert.Equal({1, 1, 2, 2}, {l, t, r, b}) ' an unset region is not copied

        ' saved as the type only, it comes back without a region
        task.SaveToFile(m_file)
        Dim back As New BarcodeTask()
        back.ReadFromFile(m_file)
        o = New BarcodeReadOption()
        back.GetReadOption(0, o)
        Assert.False(o.IsRegionSet())
        o.GetRegion(l, t, r, b)
        ' A fresh option that gets no region reads as all zeros.
        Assert.Equal({0, 0, 0, 0}, {l, t, r, b})
        Assert.True(New BarcodeReadOption("EAN13", 10, 20, 110, 70).IsRegionSet())
    End Sub

    <Fact>
    Public Sub EmptyTypesAndIndexesOutOfRangeGiveMinus1()
        Dim task As New BarcodeTask()
        Assert.Equal(-1, task.AddReadOption(""))
        Assert.Equal(-1, task.AddResult("", 0, 0, 0, 0, "text", ""))
        ' Neither rejected entry was added: both counts are still 0.
        Assert.Equal(0, task.OptionCount + task.ResultCount)
        task.AddReadOption("Code128")
        ' One option exists, so index 1 is out of range. No results exist at all, so index 0 fails
        ' too.
        Assert.Equal(-1, task.GetReadOption(1, New BarcodeReadOption()))
        Assert.Equal(-1, task.GetResult(0, New BarcodeResult()))
        Assert.Equal(-1, task.SetReadOptionRegion(-1, 0, 0, 10, 10))
    End Sub

    <Fact>
    Public Sub ReadingAMissingFileOrOneWithoutATaskGivesMinus1AndNoOptions()
        Dim task As New BarcodeTask()
        task.AddReadOption("Code128")
        ' The file does not exist yet, and a failed read still clears the option added before it.
        Assert.Equal(-1, task.ReadFromFile(m_file))
        Assert.Equal(0, task.OptionCount)

        ' A root element other than the task's counts as a file without a task: the read gives -1
        ' and clears the options.
        File.WriteAllText(m_file, "<Other><Options/></Other>")
        task.AddReadOption("Code128")
        Assert.Equal(-1, task.ReadFromFile(m_file))
        Assert.Equal(0, task.OptionCount)
    End Sub

End Class
