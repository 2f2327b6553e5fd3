Imports System.IO
Imports SC_MVCAM1Lib
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly m_folder As String = NewTempFolder()
    Private ReadOnly m_monitor As String = Path.Combine(Environment.GetEnvironmentVariable("ALLUSERSPROFILE"), "Telratro", "SceyeMonitor")

    Public Sub New()
        ' Clears the output folder before each test, so a file left by an earlier run cannot
        ' satisfy the file-count checks below.
        If Directory.Exists(m_monitor) Then Directory.Delete(m_monitor, True)
        ' the camera sees one page: the left half red, the right half blue
        Using b As New Bitmap(80, 60)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.Red)
                ' The blue rectangle covers x 40 to 79 of the 80-pixel width. Pixel (10,30) is
                ' therefore red and pixel (70,30) is blue.
                g.FillRectangle(Brushes.Blue, 40, 0, 40, 60)
            End Using
            b.Save(Path.Combine(m_folder, "page.png"), Imaging.ImageFormat.Png)
        End Using
        ' The simulated camera reads its frame from the file named in this environment variable.
        ' Set it before Form1 is created.
        Environment.SetEnvironmentVariable(SimulatedCamera.ImagesVariable, Path.Combine(m_folder, "page.png"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The licence flag is static and outlives the test instance. Resetting it makes each test
        ' start with the camera refused, unless the test opts in.
        SimulatedCamera.AcceptLicenceForTests = False
    End Sub

    Private Shared Sub RunToEnd()
        Dim f As New Form1()
        f.Show()
        ' Nothing closes the form from here, so it must dispose itself within the wait for the
        ' test to pass.
        Assert.True(WaitFor(Function() f.IsDisposed, 20000), "the program closes by itself")
    End Sub

    <Fact>
    Public Sub WithTheCameraRefusedItClosesWithoutAFile()
        RunToEnd()
        Assert.Empty(Directory.GetFiles(m_monitor))
    End Sub

    <Fact>
    Public Sub WithTheCameraOpenItSavesTheFrameAsJpegAndCloses()
        SimulatedCamera.AcceptLicenceForTests = True
        RunToEnd()
        Dim files As String() = Directory.GetFiles(m_monitor, "*.jpg")
        Assert.Single(files)
        Using fs As New FileStream(files(0), FileMode.Open, FileAccess.Read), img As New Bitmap(fs)
            Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, img.RawFormat.Guid)
            Assert.Equal(New Size(80, 60), img.Size)
            ' JPEG is lossy, so the colours are checked against thresholds rather than exact 255
            ' and 0 values.
            Assert.True(img.GetPixel(10, 30).R > 200 AndAlso img.GetPixel(10, 30).B < 60, "left half red")
            Assert.True(img.GetPixel(70, 30).B > 200 AndAlso img.GetPixel(70, 30).R < 60, "right half blue")
        End Using
    End Sub

End Class
