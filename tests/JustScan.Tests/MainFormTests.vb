Imports System.IO
Imports System.Linq
Imports AxSC_MVCAM1Lib
Imports SC_MVCAM1Lib
Imports Xunit

Public Class MainFormTests

    <Fact>
    Public Sub Start_ShowsTargetsWithFileCountsAndTheSettingsTable()
        Using r As New JustScanRun(Function(x) x.Config())
            ' These two files exist before Show, so target One's counter must reach 2 while target
            ' Two's stays at 0.
            File.WriteAllText(Path.Combine(r.Target, "a.txt"), "a")
            File.WriteAllText(Path.Combine(r.Target, "b.txt"), "b")
            r.Show()
            Dim tiles = r.Tiles()
            Assert.Equal(2, tiles.Count)
            Assert.Contains("One", tiles(0).BT_NAME.Text)
            Assert.True(WaitFor(Function() r.Tiles()(0).L_COUNTER.Text = "2", 6000))   ' counted every 5 s
            Assert.Equal("0", r.Tiles()(1).L_COUNTER.Text)
            Assert.False(r.Tiles()(1).BT_FOLDER.Visible)           ' folderbutton="0"
            Assert.Equal(3, r.Form.TLP_MAIN.ColumnStyles.Count)
            Assert.Equal(160, CInt(r.Form.TLP_MAIN.RowStyles(1).Height))   ' two tiles of 80 px
            Assert.Equal("Laser projection", r.Form.MainControl1.L_LASER.Text)   ' from English.lng
        End Using
    End Sub

    <Fact>
    Public Sub LicenceRefused_CameraStaysOffAndATileClickDoesNotScan()
        Using r As New JustScanRun(Function(x) x.Config(), unlockCamera:=False)
            r.Show()
            ' A licensed run reports status 3, as the tile-click test checks; here the status must
            ' differ from that.
            Assert.NotEqual(3, r.Form.CamControl.GetConnectionStatus())
            r.Tiles()(0).BT_NAME.PerformClick()
            ' A scan gets 800 ms in which it could have written a file before the folder is
            ' checked.
            Pump(800)
            Assert.Empty(Directory.GetFiles(r.Target))
        End Using
    End Sub

    <Fact>
    Public Sub TileClick_ScansIntoTheTargetFolderInItsFileType()
        Using r As New JustScanRun(Function(x) x.Config("JPG", "BMP"))
            r.Show()
            Assert.Equal(3, r.Form.CamControl.GetConnectionStatus())
            r.Tiles()(0).BT_NAME.PerformClick()
            ' The click saves asynchronously, so the test waits for the file instead of checking
            ' at once.
            Assert.True(WaitFor(Function() Directory.GetFiles(r.Target).Length = 1))
            Dim jpg As String = Directory.GetFiles(r.Target)(0)
            Assert.EndsWith(".jpg", jpg)
            Assert.Equal(&HFF, File.ReadAllBytes(jpg)(0))         ' JPEG data
            Pump(1100)                                              ' names have one-second resolution
            r.Tiles()(1).BT_NAME.PerformClick()                     ' a BMP target is saved as .bmp (was .jpg)
            Assert.True(WaitFor(Function() Directory.GetFiles(r.Target2).Length = 1))
            Dim bmp As String = Directory.GetFiles(r.Target2)(0)
            Assert.EndsWith(".bmp", bmp)
            Assert.Equal("BM", Text.Encoding.ASCII.GetString(File.ReadAllBytes(bmp), 0, 2))
            ' Both values reach the camera: the 300 comes from the config's dpi attribute.
            Assert.Equal(300, r.Form.CamControl.Device.SaveDPI)
            Assert.Equal(39, r.Form.CamControl.Device.SaveAddParam)   ' filter 1 = sharp
            Assert.True(WaitFor(Function() r.Tiles()(0).L_COUNTER.Text = "1", 6000))
        End Using
    End Sub

    <Fact>
    Public Sub TileWithoutAutoName_AsksForTheNameAndSavesUnderIt()
        ' Both targets end in autoname="1" />, so this one Replace turns off auto naming on both.
        Using r As New JustScanRun(Function(x) x.Config().Replace("autoname=""1"" />", "autoname=""0"" />"))
            r.Show()
            ' The answer is registered before the click, so it is ready when the name dialog
            ' opens.
            AnswerNextWindow("", Sub(f)
                                     CType(f, InputDialog).TB_NAME.Text = "re:port*"     ' characters a file name can't hold go
                                     CType(f, InputDialog).BT_OK.PerformClick()
                                 End Sub)
            r.Tiles()(0).BT_NAME.PerformClick()
            ' Removing ':' and '*' from "re:port*" leaves "report", which is saved with target
            ' One's JPG type.
            Assert.True(WaitFor(Function() File.Exists(Path.Combine(r.Target, "report.jpg"))))
            Assert.Single(Directory.GetFiles(r.Target))
        End Using
    End Sub

    <Fact>
    Public Sub SpaceKey_ScansIntoTheSpaceTarget()
        ' Target Two is the space target, so Space must save a PNG there and nothing into target
        ' One.
        Using r As New JustScanRun(Function(x) x.Config("JPG", "PNG"))
            r.Show()
            r.Key(Keys.Space)
            Assert.True(WaitFor(Function() Directory.GetFiles(r.Target2).Length = 1))
            Assert.EndsWith(".png", Directory.GetFiles(r.Target2)(0))
            Assert.Empty(Directory.GetFiles(r.Target))
        End Using
    End Sub

    <Fact>
    Public Sub PdfExport_TheBufferOfGreyPagesIsMergedByScpdfIntoTheTarget()
        ' Multipage mode sends scans into the page buffer, and color_mode 2 makes them grey pages.
        ' The two images come out as grey 20 and 40.
        Using r As New JustScanRun(Function(x) x.Config("PDF", "PDF", multipage:=1).Replace("color_mode=""1""", "color_mode=""2"""), images:=JustScanRun.MakeImages(2))
            r.Show()
            r.Form.NameTile.PerformClick()
            Assert.True(WaitFor(Function() BufferCount(r) = 1))
            r.Form.NameTile.PerformClick()
            Assert.True(WaitFor(Function() BufferCount(r) = 2))
            ' The camera's first image may be either one, so the page may read 20 or 40.
            Assert.Contains(Grey(Directory.GetFiles(r.Form.TextBox1.Text)(0)), {20, 40})   ' a grey TIFF page (was 8 bytes)
            EnterWithoutTheTargetFolder_ShowsTheErrorAndKeepsTheBuffer(r, 2)
            r.Key(Keys.Enter)                                       ' export the buffer to the space target
            ' Exporting to PDF merges all buffered pages into one file and is given up to 20 s.
            Assert.True(WaitFor(Function() Directory.GetFiles(r.Target2, "*.pdf").Length = 1, 20000))
            Dim pdf As String = File.ReadAllText(Directory.GetFiles(r.Target2, "*.pdf")(0), Text.Encoding.ASCII)
            Assert.StartsWith("%PDF", pdf)
            ' \b after Page rules out the /Pages tree node, so the count is the number of page
            ' objects: one per buffered scan.
            Assert.Equal(2, Text.RegularExpressions.Regex.Matches(pdf, "/Type\s*/Page\b").Count)
            Assert.True(WaitFor(Function() BufferCount(r) = 0))
        End Using
    End Sub

    <Theory>
    <InlineData("TIFF", ".tiff")>
    <InlineData("PNG", ".png")>
    Public Sub MultipageBuffer_EnterExportsElevenPagesInScanOrder(filetype As String, ending As String)
        Using r As New JustScanRun(Function(x) x.Config(filetype, filetype, multipage:=1), images:=JustScanRun.MakeImages(11))
            r.Show()
            For i As Integer = 1 To 11
                r.Form.NameTile.PerformClick()
                ' The count is copied so each lambda captures this iteration's value.
                Dim n As Integer = i
                Assert.True(WaitFor(Function() BufferCount(r) = n))
            Next
            EnterWithoutTheTargetFolder_ShowsTheErrorAndKeepsTheBuffer(r, 11)
            r.Key(Keys.Enter)
            Assert.True(WaitFor(Function() Directory.GetFiles(r.Target2).Length = 11, 20000))
            ' Pages are sorted by the number after the last underscore, taken as an integer. An
            ' ordinal sort would put _10 before _2.
            Dim pages = JustScanRun.Files(r.Target2).OrderBy(Function(f) CInt(Path.GetFileNameWithoutExtension(f).Split("_"c).Last())).ToList()
            Assert.All(pages, Sub(p) Assert.EndsWith(ending, p))
            ' Page k holds the k-th capture: the camera's images come in turn, grey 20, 40, ... 220.
            Dim first As Integer = Grey(pages(0)) \ 20 - 1
            For k As Integer = 0 To 10
                Assert.Equal(20 * ((first + k) Mod 11 + 1), Grey(pages(k)))
            Next
            Assert.Equal(0, BufferCount(r))
        End Using
    End Sub

    <Fact>
    Public Sub AutoScan_NewObjectWithEnoughCornersScansIntoTheAutoscanTarget()
        Using r As New JustScanRun(Function(x) x.Config("JPG", "JPG", autoscan:=1).Replace("autocrop_mode=""0""", "autocrop_mode=""1"""))
            r.Show()
            Using view As New Bitmap(r.Form.CamControl.Width, r.Form.CamControl.Height)
                r.Form.CamControl.DrawToBitmap(view, New Rectangle(Point.Empty, view.Size))
                ' The default single image is grey 20, and the camera view must show it at its
                ' centre.
                Assert.Equal(20, CInt(view.GetPixel(view.Width \ 2, view.Height \ 2).R))   ' the camera's view shows the page
            End Using
            ' The multicaster raises the camera's events directly, standing in for the device.
            Dim device As New AxSC_MVCam1EventMulticaster(r.Form.CamControl)
            device.NewObjectDetected(1, 7, 1, 2)                    ' 2 valid corners < autoscan_corner 3
            Pump(500)
            Assert.Empty(Directory.GetFiles(r.Target2))
            ' With 4 corners, at least the autoscan_corner value of 3, the scan goes into target
            ' Two, the autoscan target.
            device.NewObjectDetected(1, 8, 1, 4)
            Assert.True(WaitFor(Function() Directory.GetFiles(r.Target2).Length = 1))
            Assert.Empty(Directory.GetFiles(r.Target))
            Pump(1100)                                              ' names have one-second resolution
            ' A second image appears in the camera's folder, which must trigger another autoscan.
            File.Copy(JustScanRun.MakeImages(1) & "/img00.png", Environment.GetEnvironmentVariable(SimulatedCamera.ImagesVariable) & "/img01.png")
            Assert.True(WaitFor(Function() Directory.GetFiles(r.Target2).Length = 2))   ' a new page under the camera
        End Using
    End Sub

    <Fact>
    Public Sub AutoSave_AfterAHandTheBufferIsExportedWhenTheCountdownEnds()
        ' auto_save_time is 800 in the config, well inside the 5 s the test allows for the export.
        Using r As New JustScanRun(Function(x) x.Config("TIFF", "TIFF", multipage:=1, autoSave:=1))
            r.Show()
            r.Form.NameTile.PerformClick()
            Assert.True(WaitFor(Function() BufferCount(r) = 1))
            Dim device As New AxSC_MVCam1EventMulticaster(r.Form.CamControl)
            device.NewObjectDetected(-1, 3, 1, 0)                   ' a hand: the countdown starts
            ' The countdown window's isShown() returns 1 once it is visible.
            Assert.True(WaitFor(Function() AllForms().OfType(Of AutoSaveForm)().Any(Function(f) f.isShown() = 1), 3000))
            Assert.True(WaitFor(Function() Directory.GetFiles(r.Target2).Length = 1, 5000))
            Assert.Equal(0, BufferCount(r))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsPanel_OptionsReachTheCamera()
        Using r As New JustScanRun(Function(x) x.Config())
            r.Show()
            Dim cam As SimulatedCamera = r.Form.CamControl.Device
            Dim panel As MainControl = r.Form.MainControl1
            ' Each toggle reaches the camera at once, so the value is asserted without waiting.
            panel.TG_LASER.Checked = True
            Assert.Equal(1, cam.Laser)
            panel.TG_LED.Checked = True
            Assert.Equal(1, cam.LED)
            panel.TG_SOUND.Checked = False
            Assert.Equal(0, cam.GetSpecialFeature(11))
            panel.TG_FLASH.Checked = True
            Assert.Equal(0, cam.GetSpecialFeature(501))              ' flash is written inverted
            panel.TG_AUTOCROP.Checked = True
            Assert.Equal(2, cam.AutoDetection)
            panel.CB_COLOR_MODE.SelectedIndex = 1
            Assert.Equal(2, cam.ColorMode)
            panel.CB_WHITEBALANCE.SelectedIndex = 2
            Assert.Equal(1, cam.GetSpecialFeature(20))
            Assert.Equal(0, cam.GetSpecialFeature(23))
            panel.CB_DPI.SelectedIndex = 0                           ' stored; sent with the next scan
            r.Tiles()(0).BT_NAME.PerformClick()
            Assert.True(WaitFor(Function() Directory.GetFiles(r.Target).Length = 1))
            Assert.Equal(100, cam.SaveDPI)
            Assert.Equal(2, cam.SaveColorMode)
        End Using
    End Sub

    <Fact>
    Public Sub FirstRun_AsksForAConfigAndCtrlL_LoadsAnother()
        Dim source As String = Path.Combine(NewTempFolder(), "mine.xml")
        ' With no config, the program asks for one as soon as it starts.
        Using r As New JustScanRun(Nothing)
            File.WriteAllText(source, r.Config())
            ' The file dialog answer is registered before Show, because the first-run prompt opens
            ' during startup.
            Dim answered = AnswerNextWindow("", Sub(f) ChooseFile(f, source))
            r.Show()
            Assert.True(WaitFor(Function() r.Tiles().Count = 2))
            Dim folder As String = JustScanRun.ConfigFolder()
            ' The chosen file is copied into the config folder as config.xml.
            Assert.True(File.Exists(Path.Combine(folder, "config.xml")))
            ' Renaming target Two to Three lets the test tell the reloaded config apart from the
            ' first.
            File.WriteAllText(source, r.Config().Replace("name=""Two""", "name=""Three"""))
            AnswerNextWindow("", Sub(f) ChooseFile(f, source))
            ' Ctrl goes down, then L, then Ctrl is released, all through the message filters.
            r.Key(Keys.ControlKey)
            r.Key(Keys.L)
            r.KeyUp(Keys.ControlKey)
            Assert.True(WaitFor(Function() r.Tiles().Any(Function(t) t.BT_NAME.Text.Contains("Three"))))
            Assert.Single(Directory.GetFiles(folder, "config_*.xml"))    ' the old config is kept
        End Using
    End Sub

    <Fact>
    Public Sub AutoMinimise_FollowsTheCameraArm()
        Using r As New JustScanRun(Function(x) x.Config(autoMinimize:=1))
            r.Show()
            Assert.True(r.Form.TopMost)
            ' Without a window manager (Xvfb) X keeps the window shown, so the program's own record of
            ' what it asked for is read.
            Dim min = CType(GetType(MainForm).GetField("mMin", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(r.Form), clsMinimze)
            SimulatedCamera.SetArm(False)                                    ' the arm closes (reports 1): minimise
            Assert.True(WaitFor(Function() min.progMinimized = 1, 3000))
            SimulatedCamera.SetArm(True)
            Assert.True(WaitFor(Function() min.progNorm = 1 AndAlso min.progMinimized = 0, 3000))
        End Using
    End Sub

    <Fact>
    Public Sub Orientation_SetsTheWindowSizeFromConfigOrTheBuiltInTable()
        Dim sizes As String = "<Orientation index=""0"" window_width=""-1"" window_height=""-1"" /><Orientation index=""1"" window_width=""700"" window_height=""520"" />"
        ' This serial sets the built-in size for the 0° case. The Finally block clears it so no
        ' other test sees it.
        Environment.SetEnvironmentVariable(SimulatedCamera.SerialVariable, "SC_53X_0170_0001")   ' an A3 camera, serial 01700001
        Try
            Using r As New JustScanRun(Function(x) x.Config(orientations:=sizes))
                r.Show()
                ' The config's orientation="1" selects index 1, whose 700 x 520 comes from this
                ' test's config.
                Assert.Equal(700, r.Form.Width)                              ' index 1 from the config
                Assert.Equal(1, r.Form.CamControl.Device.GetSpecialFeature(300))
                r.Form.MainControl1.CB_ORIENTATION.SelectedIndex = 0          ' 0°: built-in size (A3)
                Pump(500)
                ' 910 is the program's own built-in width for this camera at 0°.
                Assert.Equal(910, r.Form.Width)
                Assert.Equal(0, r.Form.CamControl.Device.GetSpecialFeature(300))
            End Using
        Finally
            Environment.SetEnvironmentVariable(SimulatedCamera.SerialVariable, Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub NoEditableOption_NoSettingsColumn()
        ' The regex switches every <name>1</name> flag to 0; autominimize and MultiPageMode are
        ' already 0. With no editable option left, the settings column is 0 pixels wide.
        Using r As New JustScanRun(Function(x) Text.RegularExpressions.Regex.Replace(x.Config(), "<(\w+)>1</\1>", "<$1>0</$1>"))
            r.Show()
            Assert.Equal(0, r.Form.TLP_MAIN.GetColumnWidths()(r.Form.TLP_MAIN.GetColumn(r.Form.MainControl1)))
        End Using
    End Sub

    <Fact>
    Public Sub ShippedConfig_ItsTargetsMadeAsTheReadmeSaysReceiveScans()
        ' USERPROFILE must be set, or Path.Combine throws on Nothing.
        Dim scans As String = Path.Combine(Environment.GetEnvironmentVariable("USERPROFILE"), "Desktop", "Scans")
        Directory.CreateDirectory(Path.Combine(scans, "PDF"))                ' as the README's start command does
        ' Here the shipped config is used as it stands, rather than one built by Config.
        Using r As New JustScanRun(Function(x) File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "JustScan", "config.xml")))
            r.Show()
            r.Key(Keys.Space)                                       ' the Space target "Scans", JPG
            Assert.True(WaitFor(Function() Directory.GetFiles(scans, "*.jpg").Length = 1))
            r.Tiles()(1).BT_NAME.PerformClick()                     ' "PDF" into Scans\PDF
            Assert.True(WaitFor(Function() Directory.GetFiles(Path.Combine(scans, "PDF"), "*.pdf").Length = 1, 20000))
        End Using
    End Sub

    ''' <summary>Pages in the page buffer (the window's TextBox1 names its folder).</summary>
    ''' <summary>Enter with the space target's folder gone: the export fails with one error and keeps the buffer; then the folder is back.</summary>
    Private Shared Sub EnterWithoutTheTargetFolder_ShowsTheErrorAndKeepsTheBuffer(r As JustScanRun, pages As Integer)
        ' Directory.Delete without recursion needs an empty folder. Target Two is still empty
        ' because the buffered pages have not been exported.
        Directory.Delete(r.Target2)
        ' The returned collection gathers the texts of the windows the answer closes.
        Dim seen = AnswerNextWindow("OK")
        r.Key(Keys.Enter)
        Assert.True(WaitFor(Function() seen.Count > 0, 20000))
        Assert.Contains(seen, Function(t) t.Contains("the scan can't be saved to:"))
        Assert.Equal(pages, BufferCount(r))
        ' The folder is recreated so the caller's next Enter can export.
        Directory.CreateDirectory(r.Target2)
    End Sub

    Private Shared Function BufferCount(r As JustScanRun) As Integer
        ' TextBox1 names the buffer folder. An empty name or a missing folder counts as 0 pages.
        Dim folder As String = r.Form.TextBox1.Text
        If folder.Length = 0 OrElse Not Directory.Exists(folder) Then Return 0
        Return Directory.GetFiles(folder).Length
    End Function

    Private Shared Function Grey(file As String) As Integer
        ' The file is read into memory and decoded from there, so the path is never handed to
        ' GDI+.
        Using b As New Bitmap(New MemoryStream(IO.File.ReadAllBytes(file)))     ' GDI+ takes a "\" in a path literally
            ' Every test image is one solid grey, so the red channel of the centre pixel is its
            ' grey level.
            Return b.GetPixel(b.Width \ 2, b.Height \ 2).R
        End Using
    End Function

    Private Shared Function AllForms() As IEnumerable(Of Form)
        ' The open forms are copied into a list, so the caller enumerates a fixed snapshot.
        Return Application.OpenForms.Cast(Of Form)().ToList()
    End Function

    ''' <summary>Answers the open-file dialog with the file, as a user typing its name and pressing Open.</summary>
    Private Shared Sub ChooseFile(dialog As Form, file As String)
        ' The editable combo box is the file-name box. If none exists, box is Nothing and the next
        ' line throws.
        Dim box = AllControls(dialog).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        box.Text = file
        ' The "&" mnemonic is stripped so that "&Open" also matches "Open".
        AllControls(dialog).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "").StartsWith("Open")).PerformClick()
    End Sub

End Class
