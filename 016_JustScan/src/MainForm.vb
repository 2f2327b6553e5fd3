' Runs a document-camera scanning window. It configures the camera control from an XML
' configuration, starts scans from auto-detection, keys and target buttons, and writes each
' delivered frame to the target's folder in the configured file format. A scan first sets
' mCurrentScanTargetConfig and mCurrentSaveFilePath and then requests a frame with
' GetLastFrameExt; the NotifyImageReadyOnMemory2 handler reads the pixels from shared memory and
' saves them to that path, going through a TIFF file and a PDF job for PDF targets. In multipage
' mode, pages first collect as numbered TIFF files in a temp buffer folder, whose path persists in
' the registry and whose thumbnails a file-system observer keeps current; Enter, a target click or
' the auto-save countdown then exports the buffer to a target. PerformSettings applies the loaded
' configuration to the camera, the window and the controls, so it must run after LoadConfigFile.
Imports System.IO
Imports System.Threading
Imports System.Xml
Imports System.Drawing.Imaging

''' <summary>
''' Scans are started from timer ticks (TimerScan, TimerScanSpace, TimerScanTarget) rather than
''' directly from camera, key or click events, so each scan begins from the form's message loop
''' after the triggering event has returned.
''' </summary>
Public Class MainForm
    ''' <summary>
    ''' Object counter of the last status-1 detection handled by NewObj; a repeated event with the
    ''' same counter skips the autoscan branch, so one placed object is handled at most once.
    ''' </summary>
    Private mLastObjectCounter As Integer
    Private mLastObjectCounterPause As Integer
    ''' <summary>
    ''' Whether the next detected object may autoscan. With safe_autoscan = 1 a scan clears it, and
    ''' only a hand detection sets it again.
    ''' </summary>
    Private mAutoScanEnabled As Boolean
    Private mTrapezoid As Boolean
    Private mSignalType As Integer
    ''' <summary>
    ''' Checked by the connection handler, which does nothing once it is set.
    ''' </summary>
    Private m_bFormClosingStarted As Boolean
    Private mAutoScanCorner As Integer
    Private mColorMode As Integer
    Private m_button_color As Color
    ''' <summary>
    ''' Scan targets read from the config file, keyed by each Target element's guid attribute;
    ''' LoadConfigFile clears and refills it.
    ''' </summary>
    Private mScanTargetConfigDict As Dictionary(Of String, clsScanTargetConfig)
    Private mOrientationList As List(Of clsOrientation)
    ''' <summary>
    ''' Target of the scan in progress. The image-ready handler reads its filetype and quality, and
    ''' saves as JPEG at quality 7 when it is Nothing; the timer handlers set it back to Nothing
    ''' after each scan.
    ''' </summary>
    Private mCurrentScanTargetConfig As clsScanTargetConfig
    Private mGlobalSceyeConfig As clsSceyeGlobalConfig
    ''' <summary>
    ''' Full output path of the frame being requested; it is set just before GetLastFrameExt and
    ''' handed to the image handler by GetFilename(Integer).
    ''' </summary>
    Private mCurrentSaveFilePath As String

    ''' <summary>
    ''' Guids of the targets used by autoscan and by the Space/Enter keys, chosen in
    ''' PerformSettings; an empty string when no targets are configured, which makes the scan timers
    ''' return early.
    ''' </summary>
    Private mAutoScanTargetGuid As String
    Private mSpaceScanTargetGuid As String

    ''' <summary>
    ''' Keyboard source whose SendKey event drives Space, Enter and the Ctrl shortcuts; it is
    ''' deactivated while the file-name dialog is open.
    ''' </summary>
    Private WithEvents m_input_manager As clsInputManager
    Private mProgMinimized As Boolean
    ''' <summary>
    ''' Thumbnail view of the multipage buffer folder, rebuilt by CreateImageListView and refreshed
    ''' from the folder by UpdateImageList.
    ''' </summary>
    Private mImageList As Manina.Windows.Forms.ImageListView

    Private mLng As Telratro.ClsLanguage

    ''' <summary>
    ''' Window size chosen by SetOrientation; AddScanTargets adds to its height and PerformSettings
    ''' to its width, so it has to be set first.
    ''' </summary>
    Private m_start_size As Size

    ''' <summary>
    ''' While true, HandleOrientation ignores panel events and NewObj skips auto-save handling; Load
    ''' sets it to False at its end.
    ''' </summary>
    Private mLoading As Boolean

    ''' <summary>
    ''' Sets the camera's special features 500 to 504 to the values shown and waits half a second
    ''' before ExitControl. It then removes the single-scan temp folder; Directory.Delete without
    ''' recursion throws on a non-empty folder and that error is ignored, so the folder goes away
    ''' only when no file is left in it.
    ''' </summary>
    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        CamControl.SetSpecialFeatures(500, 1)
        CamControl.SetSpecialFeatures(501, 0)
        CamControl.SetSpecialFeatures(502, 0)
        CamControl.SetSpecialFeatures(503, 0)
        CamControl.SetSpecialFeatures(504, 0)
        Thread.Sleep(500)
        CamControl.ExitControl()
        ClearTempFolderSingleScan()
    End Sub

    ''' <summary>
    ''' Maps whitebalance_mode onto features 20 and 23: mode 0 sends (0, 1), mode 1 sends (1, 1) and
    ''' mode 2 sends (1, 0); any other mode changes nothing. It is called from PerformSettings, on
    ''' connection and when the panel changes the mode.
    ''' </summary>
    Private Sub SetAutoWhiteBalance()
        Select Case mGlobalSceyeConfig.whitebalance_mode
            Case 0  ''automatic
                CamControl.SetSpecialFeatures(20, 0) ''white balance
                CamControl.SetSpecialFeatures(23, 1) ''color compensation
            Case 1  ''No background
                CamControl.SetSpecialFeatures(20, 1) ''white balance
                CamControl.SetSpecialFeatures(23, 1) ''color compensation
            Case 2
                CamControl.SetSpecialFeatures(20, 1) ''white balance
                CamControl.SetSpecialFeatures(23, 0) ''color compensation
        End Select
    End Sub

    ''' <summary>
    ''' Runs once at start. Without a config file in the user's application-data folder, the user
    ''' must pick one through ReloadConfig, and cancelling that calls Application.Exit. Camera
    ''' start, input activation and the half-second post-load timer follow. CreateTempFolder(False)
    ''' then reattaches to a multipage buffer folder remembered from an earlier run, without
    ''' creating a new one.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        path += "\Telratro\JustScan"

        Dim config_path As String = path + "\config.xml"

        ' Language, settings panel and config come first: a camera that connects inside
        ' InitCameraExt runs PerformSettings, which uses all three, as does ReloadConfig.
        mLng = New Telratro.ClsLanguage(path)
        MainControl1.LoadControl(mSceyeEvent, mSaveTargetEvent)

        If Not File.Exists(config_path) Then
            If Not ReloadConfig() Then
                Application.Exit()
            End If
        End If
        LoadConfigFile()

        CamControl.InitCameraExt("sceye-explorer-3rd", "YOUR_LICENSE_KEY")
        CamControl.SetSpecialFeatures(9, 1)
        m_input_manager.Activate()

        ' Marks the normal state as made by the program, so MainForm_Resize does not record it as
        ' the user's choice.
        Me.mMin.progNorm = 1 '' set program normal since we start normal

        ' One-shot timer: HandlePostLoadInit disables it on its first tick. Contrast init and
        ' PerformSettings therefore run once, about 500 ms after Load returns to the message loop.
        Dim postLoadTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer
        postLoadTimer.Interval = 500
        AddHandler postLoadTimer.Tick, AddressOf HandlePostLoadInit
        postLoadTimer.Enabled = True


        ' With create False, nothing is created when the registry holds no buffer path; the folder
        ' is then made by the first ScanToBuffer.
        CreateTempFolder(False)
        mLoading = False

    End Sub

    ''' <summary>
    ''' Sends the contrast and brightness request through SetInternalState with -1 in the other
    ''' slots. It is called once from the post-load timer, before PerformSettings.
    ''' </summary>
    Private Sub SetContrastInit()
        Dim contrast As Integer = -1
        Dim brightness As Integer = -1

        CamControl.SetInternalState(0, -1, -1, -1, -1, -1, &H0, -1, 2, contrast, brightness) '' contrast
    End Sub

    ''' <summary>
    ''' Tick handler of the post-load timer. It disables the timer first, so the work below does not
    ''' repeat every 500 ms.
    ''' </summary>
    Private Sub HandlePostLoadInit(sender As Object, e As EventArgs)
        Dim loadTimer As System.Windows.Forms.Timer = CType(sender, System.Windows.Forms.Timer)
        loadTimer.Enabled = False

        SetContrastInit()
        PerformSettings()
    End Sub

    ''' <summary>
    ''' Status 3 is the only value handled. The camera then gets fast mode, features 501 to 504 set
    ''' to 1, brightness and white balance; the panel is synced from the camera; and PerformSettings
    ''' reapplies the configuration. Settings that PerformSettings writes, such as feature 501 for
    ''' flash, therefore end as the configuration says.
    ''' </summary>
    Private Sub CamControl_ConnectionStatusChanged(ByVal sender As Object, ByVal e As AxSC_MVCAM1Lib._DSC_MVCam1Events_ConnectionStatusChangedEvent) Handles CamControl.ConnectionStatusChanged
        If m_bFormClosingStarted Then
            Exit Sub
        End If

        If e.newStatus = 3 Then
            SetFastMode()
            CamControl.SetSpecialFeatures(501, 1)
            CamControl.SetSpecialFeatures(502, 1)
            CamControl.SetSpecialFeatures(503, 1)
            CamControl.SetSpecialFeatures(504, 1)
            CamControl.SetBrightness(65536)
            SetAutoWhiteBalance()

            ' Reads laser, LED and auto-detection from the camera into MainControl1, before
            ' PerformSettings overwrites laser and LED from the configuration.
            SetSceyeControlValues()
            PerformSettings()
        End If
    End Sub

    ''' <summary>
    ''' Writes fast_mode from the configuration as feature 500; FormClosing later sets 500 to 1.
    ''' </summary>
    Private Sub SetFastMode()
        CamControl.SetSpecialFeatures(500, mGlobalSceyeConfig.fast_mode)
    End Sub

    ''' <summary>
    ''' Receives each captured frame. Bit depth chooses the bitmap format and a save colour mode: 1
    ''' bpp gives an 8-bpp grey bitmap and mode 3, 8 bpp gives the same bitmap format and mode 2,
    ''' and 24 bpp gives RGB and mode 1. Pixels are copied from the shared-memory section, the DPI
    ''' is stamped on the bitmap, it is written to mCurrentSaveFilePath in the current target's
    ''' format, and the file is put on the clipboard. Finally disposes the bitmap whether or not
    ''' saving worked.
    ''' </summary>
    Private Sub CamControl_NotifyImageReadyOnMemory2(ByVal sender As System.Object,
                                                 ByVal e As AxSC_MVCAM1Lib._DSC_MVCam1Events_NotifyImageReadyOnMemory2Event) Handles CamControl.NotifyImageReadyOnMemory2

        Dim iSaveColormode As Integer = 1
        Dim pf As PixelFormat

        Dim bpp As Integer = e.bitperpixel
        If bpp = 1 Then
            pf = PixelFormat.Format8bppIndexed
            iSaveColormode = 3
        ElseIf bpp = 8 Then
            pf = PixelFormat.Format8bppIndexed
            iSaveColormode = 2
        ElseIf bpp = 24 Then
            pf = PixelFormat.Format24bppRgb
            iSaveColormode = 1

        End If

        Dim bmp As New Bitmap(e.width, e.heigth, pf)

        Try
            Select Case pf
                Case Imaging.PixelFormat.Format8bppIndexed
                    ' The length passed is a tenth more than width × height; a 2000 × 1500 frame
                    ' passes 3,300,000.
                    modSharedMemAccess.GetGreyscaleBitmapFromSharedMem("Sceye_OCX_NotifyImage", e.width * e.heigth * 1.1, bmp)

                    ' Indexed bitmaps get a 256-entry palette where entry i is the grey (i, i, i),
                    ' so index values show as grey levels. The palette is read, changed and
                    ' assigned back as a whole.
                    Dim pal As ColorPalette = bmp.Palette

                    For i = 0 To 255
                        pal.Entries(i) = Color.FromArgb(i, i, i)
                    Next
                    bmp.Palette = pal


                Case Imaging.PixelFormat.Format24bppRgb

                    ' Colour frames pass a tenth more than three bytes per pixel: 2000 × 1500
                    ' gives 9,900,000.
                    modSharedMemAccess.GetColorBitmapFromSharedMem("Sceye_OCX_NotifyImage", e.width * e.heigth * 3 * 1.1, bmp)

            End Select
            ' Both axes get the camera's DPI, so the saved file carries the scan resolution.
            bmp.SetResolution(e.dPI, e.dPI)
            Dim path As String = GetFilename(iSaveColormode)

            ' Mode 3 frames are written only as PDF or TIFF, whatever the target filetype,
            ' matching the .pdf/.tiff names CreateScanTargePathIntern builds for that colour mode.
            ' Exit Try skips the filetype switch but still runs Finally.
            If iSaveColormode = 3 Then

                If mCurrentScanTargetConfig.filetype = "PDF" Then
                    Me.SaveBmpAsPdf(bmp, path, Imaging.ImageFormat.Tiff, mCurrentScanTargetConfig.quality)
                    CopyFileToClipboard(path)
                Else
                    Me.SaveBmpWithQuality(bmp, path, Drawing.Imaging.ImageFormat.Tiff, mCurrentScanTargetConfig.quality)
                    CopyFileToClipboard(path)
                End If
                Exit Try
            End If

            ' A target whose filetype matches no case writes no file. BMP output is saved but not
            ' put on the clipboard.
            If Not mCurrentScanTargetConfig Is Nothing Then
                Select Case mCurrentScanTargetConfig.filetype
                    Case "JPG"
                        Me.SaveBmpWithQuality(bmp, path, Drawing.Imaging.ImageFormat.Jpeg, mCurrentScanTargetConfig.quality)
                        CopyFileToClipboard(path)
                    Case "PNG"
                        Me.SaveBmpWithQuality(bmp, path, Drawing.Imaging.ImageFormat.Png, mCurrentScanTargetConfig.quality)
                        CopyFileToClipboard(path)
                    Case "TIFF"

                        Me.SaveBmpWithQuality(bmp, path, Drawing.Imaging.ImageFormat.Tiff, mCurrentScanTargetConfig.quality)
                        CopyFileToClipboard(path)
                    Case "PDF"
                        Me.SaveBmpAsPdf(bmp, path, Imaging.ImageFormat.Tiff, mCurrentScanTargetConfig.quality)
                        CopyFileToClipboard(path)
                    Case "BMP"
                        Me.SaveBmpWithQuality(bmp, path, Drawing.Imaging.ImageFormat.Bmp, mCurrentScanTargetConfig.quality)
                End Select
            Else
                ' With no target set, the frame is saved as JPEG at quality 7, which
                ' GetEncoderParam turns into 70.
                Me.SaveBmpWithQuality(bmp, path, Drawing.Imaging.ImageFormat.Jpeg, 7)
                CopyFileToClipboard(path)
            End If
        Finally
            If Not bmp Is Nothing Then
                bmp.Dispose()
            End If
        End Try

        ' Marks the event as handled for the camera control.
        e.handled = True
    End Sub

    ''' <summary>
    ''' Converts one image file into a PDF at _target_path, using the JustScan folder under the
    ''' user's temp directory as the job folder for GeneratePdfIntern. Exceptions thrown by
    ''' GeneratePdfIntern propagate to the caller.
    ''' </summary>
    Private Sub GeneratePdfAndCopy(_source_path As String, _target_path As String)

        Dim T As New clsPdfTask

        Dim path As String = My.Computer.FileSystem.SpecialDirectories.Temp
        path += "\JustScan"

        T.AddFile(_source_path)
        GeneratePdfIntern(T, path, _target_path)

    End Sub

    ''' <summary>
    ''' Merges every buffered page into one PDF at _target_path, with files ordered by ordinal name
    ''' so the zero-padded js_scan names give page order. Only a job that returns 0 empties the
    ''' buffer: thumbnails and files are removed, the registry entry is blanked and
    ''' mTempFolderCreated is reset, so the next ScanToBuffer creates a new folder. A thrown job
    ''' error leaves the buffer intact for the caller to report.
    ''' </summary>
    Private Sub GeneratePDfFromTempFolderAndCopy(_target_path As String)
        Dim T As New clsPdfTask

        For Each filename As String In Directory.GetFiles(mTempFolderPath).OrderBy(Function(f) f, StringComparer.Ordinal)
            T.AddFile(filename)
        Next
        If GeneratePdfIntern(T, mTempFolderPath, _target_path) = 0 Then
            ''clear temp folder here
            Try

                mImageList.Items.Clear()
                ' Deletion failures are ignored; a file that cannot be deleted stays in the old
                ' folder.
                For Each filename As String In Directory.GetFiles(mTempFolderPath)
                    File.Delete(filename)
                Next
            Catch ex As Exception

            End Try
            WriteTempPathToReg("")
            mTempFolderCreated = False
        End If
    End Sub

    ''' <summary>
    ''' Builds and runs a "multimergefromtiff" job. The path returned by the first
    ''' SaveAndGetPathToJob becomes the task's TargetFolder and is where export.pdf is expected. The
    ''' path returned by the second save is passed to Execute and later removed as a folder holding
    ''' job.xml. The PDF is copied to _path, then the job files and both folders are deleted.
    ''' Returns 0 on success; failures are rethrown with "PDF Generation failed" messages, and -1
    ''' comes back only when a caught exception has no message.
    ''' </summary>
    Private Function GeneratePdfIntern(ByRef _pdfTask As clsPdfTask, ByVal strJobTempPath As String, ByVal _path As String) As Integer

        Try
            _pdfTask.Task = "multimergefromtiff"
            _pdfTask.TargetFolder = strJobTempPath
            _pdfTask.TargetFilename = "export.pdf"
            Dim target As String = _pdfTask.SaveAndGetPathToJob()
            _pdfTask.TargetFolder = target
            Dim filename As String = _pdfTask.SaveAndGetPathToJob()

            _pdfTask.Execute(filename)
            If File.Exists(target + "\export.pdf") Then
                ' File.Copy does not overwrite, so an existing file at _path throws here and the
                ' whole job counts as failed.
                File.Copy(target + "\export.pdf", _path)
            Else
                Throw New Exception("PDF Generation failed Job.")
            End If

            ' Cleanup errors also count as a failed job, even though the PDF has already been
            ' copied.
            Try
                File.Delete(target + "\job.xml")
                File.Delete(target + "\export.pdf")
                File.Delete(filename + "\job.xml")
                Directory.Delete(target)
                Directory.Delete(filename)
            Catch ex As Exception
                Throw New Exception("PDF Generation failed Clear Path.")
            End Try
        Catch ex As Exception

            Dim error_msg As String = ""

            If Not ex.Message Is Nothing Then
                error_msg += ex.Message

                Throw New Exception("PDF Generation failed General. " + error_msg)
            Else
                Console.WriteLine(error_msg)
                Return -1
            End If
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Writes each non-empty line received from a process's output stream to the console.
    ''' </summary>
    Private Shared Sub OutputHandler(sendingProcess As Object, outLine As DataReceivedEventArgs)
        ' Collect the sort command output.
        If Not String.IsNullOrEmpty(outLine.Data) Then
            ' Add the text to the collected output.
            Console.WriteLine(outLine.Data)
        End If
    End Sub


    ''' <summary>
    ''' Any exception from SaveBmpWithQualityIntern becomes a save-error message naming _path
    ''' instead of reaching the caller. Code that must react to a failure calls the Intern version
    ''' directly, as ExportFilesAsFileTypeToTargetpath does.
    ''' </summary>
    Private Sub SaveBmpWithQuality(ByRef _bmp As Bitmap,
                                   ByVal _path As String, ByVal format As System.Drawing.Imaging.ImageFormat,
                                   ByVal quality As Integer)
        Try
            SaveBmpWithQualityIntern(_bmp, _path, format, quality)
        Catch ex As Exception
            SaveFileErrorMsg(_path)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the translated "SaveFileError" text with the target path appended directly, without a
    ''' separator.
    ''' </summary>
    Private Sub SaveFileErrorMsg(ByVal target As String)
        Dim msg As String = Me.mLng.GetText("SaveFileError", "Error Scan can't be saved to:")
        msg += target
        JustScanMessage.Message.MsgBox(Me, msg)
    End Sub

    ''' <summary>
    ''' Looks up the encoder for format, builds a single quality parameter and saves through a
    ''' FileStream opened with FileMode.Create, so an existing file is replaced. Any failure,
    ''' including one in the 24-bpp retry, leaves as a generic exception. SaveBmpWithQuality and
    ''' ExportFilesAsFileTypeToTargetpath turn that exception into a message.
    ''' </summary>
    Private Sub SaveBmpWithQualityIntern(ByRef _bmp As Bitmap,
                                   ByVal _path As String, ByVal format As System.Drawing.Imaging.ImageFormat,
                                   ByVal quality As Integer)

        Dim myEncoderInfo As ImageCodecInfo
        Dim myEncoderParameter As EncoderParameter
        myEncoderInfo = GetEncoderInfo(format)

        myEncoderParameter = GetEncoderParam(myEncoderInfo, format, quality)

        Dim myEncoderParameters As EncoderParameters = New EncoderParameters(1)
        myEncoderParameters.Param(0) = myEncoderParameter
        Try
            ' Saved through a stream: the file is opened as every other file here (GDI+ itself
            ' would take a "\" path literally under Mono).
            Using fs As New FileStream(_path, FileMode.Create)
                Try
                    _bmp.Save(fs, myEncoderInfo, myEncoderParameters)
                Catch ex As Exception When _bmp.PixelFormat = PixelFormat.Format8bppIndexed
                    ' An encoder that refuses the indexed (grey) frame gets it as a 24-bpp image.
                    fs.SetLength(0)
                    ' The grey frame is drawn onto a new RGB bitmap of the same size, the source
                    ' resolution is copied, and the result is saved with the same encoder and
                    ' parameters into the now-empty stream.
                    Using rgb As New Bitmap(_bmp.Width, _bmp.Height, PixelFormat.Format24bppRgb), g As Graphics = Graphics.FromImage(rgb)
                        g.DrawImage(_bmp, 0, 0, _bmp.Width, _bmp.Height)
                        rgb.SetResolution(_bmp.HorizontalResolution, _bmp.VerticalResolution)
                        rgb.Save(fs, myEncoderInfo, myEncoderParameters)
                    End Using
                End Try
            End Using
        Catch ex As Exception
            Throw New Exception("An exception has occurred.")
        End Try

    End Sub

    ''' <summary>
    ''' Writes the bitmap as export.tiff in the JustScan temp folder, creating the folder when
    ''' missing, then turns that file into a PDF at _path. The TIFF name is fixed, so each PDF save
    ''' overwrites the previous intermediate file.
    ''' </summary>
    Private Sub SaveBmpAsPdf(ByRef _bmp As Bitmap, _path As String, format As System.Drawing.Imaging.ImageFormat, quality As Integer)
        Dim path As String = My.Computer.FileSystem.SpecialDirectories.Temp

        If Not Directory.Exists(path + "\JustScan") Then
            Directory.CreateDirectory(path + "\JustScan")
        End If

        path += "\JustScan"

        Try
            SaveBmpWithQuality(_bmp, path + "\export.tiff", format, quality)
            ' GeneratePdfAndCopy throws on failure; the error is shown here with the final PDF
            ' path.
            GeneratePdfAndCopy(path + "\export.tiff", _path)
        Catch ex As Exception
            SaveFileErrorMsg(_path)
        End Try

    End Sub

    ''' <summary>
    ''' Maps the 1–9 quality setting to an Encoder.Quality value of quality × 10, so 7 gives 70 and
    ''' 3 gives 30. Any other value, including 0, 10 or a negative number, gives 90. The same
    ''' parameter is built for every format.
    ''' </summary>
    Private Function GetEncoderParam(ByVal imageType As ImageCodecInfo, ByVal format As System.Drawing.Imaging.ImageFormat, ByVal quality As Integer) As EncoderParameter

        Dim ese As Encoder = Encoder.Quality
        Dim ret As EncoderParameter = Nothing

        Select Case quality
            Case 1
                ret = New EncoderParameter(ese, CLng(10))
            Case 2
                ret = New EncoderParameter(ese, CLng(20))
            Case 3
                ret = New EncoderParameter(ese, CLng(30))
            Case 4
                ret = New EncoderParameter(ese, CLng(40))
            Case 5
                ret = New EncoderParameter(ese, CLng(50))
            Case 6
                ret = New EncoderParameter(ese, CLng(60))
            Case 7
                ret = New EncoderParameter(ese, CLng(70))
            Case 8
                ret = New EncoderParameter(ese, CLng(80))
            Case 9
                ret = New EncoderParameter(ese, CLng(90))
            Case Else
                ret = New EncoderParameter(ese, CLng(90))
        End Select

        Return ret
    End Function

    ''' <summary>
    ''' Returns the first installed GDI+ encoder whose FormatID equals the format's Guid, or Nothing
    ''' when none matches.
    ''' </summary>
    Private Shared Function GetEncoderInfo(ByVal format As System.Drawing.Imaging.ImageFormat) As ImageCodecInfo

        Dim j As Integer

        Dim encoders As ImageCodecInfo()
        encoders = ImageCodecInfo.GetImageEncoders()

        For j = 0 To encoders.Length - 1
            If encoders(j).FormatID = format.Guid Then
                Return encoders(j)
            End If
        Next j

        Return Nothing
    End Function

    ''' <summary>
    ''' Puts the path on the clipboard as a one-item file-drop list, so it can be pasted as a file
    ''' in the shell. SetDataObject with True keeps the data after the program exits.
    ''' </summary>
    Private Sub CopyFileToClipboard(ByVal strFilename As String)

        Dim source(0) As String
        source(0) = strFilename

        Dim data As DataObject = New DataObject(DataFormats.FileDrop, source)

        Clipboard.SetDataObject(data, True)
    End Sub

    ''' <summary>
    ''' Returns the path set by the scan that requested the frame, whatever the colour mode passed
    ''' in.
    ''' </summary>
    Private Function GetFilename(ByVal iSaveColormode As Integer) As String

        Return mCurrentSaveFilePath

    End Function

    ''' <summary>
    ''' Builds a full output file path for target, placed in the single-scan temp folder when temp
    ''' is True.
    ''' </summary>
    Private Function CreateScanTargePath(ByRef target As clsScanTargetConfig, ByVal temp As Boolean) As String
        Return CreateScanTargePathIntern(target, temp, True)
    End Function

    ''' <summary>
    ''' Resolves the target's folder: an empty scan_path means the Desktop, and a leading "%" means
    ''' a folder under the Desktop, so "%scans" becomes Desktop\scans. With temp True, the
    ''' single-scan temp folder replaces it. With filename False only the folder is returned;
    ''' otherwise a dashed year-month-day-hour-minute-second name and an extension are appended, so
    ''' two scans in the same second get the same name.
    ''' </summary>
    Private Function CreateScanTargePathIntern(ByRef target As clsScanTargetConfig, ByVal temp As Boolean, ByVal filename As Boolean) As String
        Dim res As String = ""
        Dim foldername As String

        Dim timestamp As String = ""
        Dim time As DateTime = New DateTime()
        time = DateTime.Now
        timestamp = time.ToString("yyyy-MM-dd-HH-mm-ss")

        foldername = target.scan_path

        If target.scan_path.Trim.Length = 0 Then
            foldername = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        End If

        If target.scan_path.Trim.Length > 0 Then
            If target.scan_path.Substring(0, 1) = "%" Then
                foldername = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\" + target.scan_path.Substring(1)
            End If
        End If

        ' The temp folder is made once per run and then reused. If creating it fails, a message is
        ' shown and mTempFolderPathSingleScan keeps its previous value.
        If temp Then
            CreateTempFolderForSingleScan()
            foldername = mTempFolderPathSingleScan
        End If

        If Not filename Then
            Return foldername
        End If

        'get filetype from colormode
        Dim live As Integer = Me.mGlobalSceyeConfig.color_mode

        ' In colour modes 1 and 2 the extension follows the file type, and unlisted types get
        ' .jpg here. Other modes produce only .pdf or .tiff, matching what
        ' NotifyImageReadyOnMemory2 writes for mode 3.
        Select Case live
            Case 1, 2
                Select Case target.filetype
                    Case "PDF"
                        res = foldername + "\" + timestamp + ".pdf"
                    Case "JPG"
                        res = foldername + "\" + timestamp + ".jpg"
                    Case "PNG"
                        res = foldername + "\" + timestamp + ".png"
                    Case "TIFF"
                        res = foldername + "\" + timestamp + ".tiff"
                    Case "BMP"
                        res = foldername + "\" + timestamp + ".bmp"
                    Case Else
                        res = foldername + "\" + timestamp + ".jpg"
                End Select
            Case Else
                If target.filetype = "PDF" Then
                    res = foldername + "\" + timestamp + ".pdf"
                Else
                    res = foldername + "\" + timestamp + ".tiff"
                End If
        End Select

        Return res
    End Function

    ''' <summary>
    ''' Applies the same folder rules and extensions as CreateScanTargePathIntern, with the user's
    ''' file_name in place of the timestamp. It is used both for the existence check in GetFilename
    ''' and as the final copy target.
    ''' </summary>
    Private Function CreateScanTargePathWithName(ByRef target As clsScanTargetConfig, ByVal file_name As String) As String
        Dim res As String = ""
        Dim foldername As String

        foldername = target.scan_path

        If target.scan_path.Trim.Length = 0 Then
            foldername = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        End If

        If target.scan_path.Trim.Length > 0 Then
            If target.scan_path.Substring(0, 1) = "%" Then
                foldername = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\" + target.scan_path.Substring(1)
            End If
        End If

        Dim live As Integer = Me.mGlobalSceyeConfig.color_mode

        Select Case live
            Case 1, 2
                Select Case target.filetype
                    Case "PDF"
                        res = foldername + "\" + file_name + ".pdf"
                    Case "JPG"
                        res = foldername + "\" + file_name + ".jpg"
                    Case "PNG"
                        res = foldername + "\" + file_name + ".png"
                    Case "TIFF"
                        res = foldername + "\" + file_name + ".tiff"
                    Case "BMP"
                        res = foldername + "\" + file_name + ".bmp"
                    Case Else
                        res = foldername + "\" + file_name + ".jpg"
                End Select
            Case Else
                If target.filetype = "PDF" Then
                    res = foldername + "\" + file_name + ".pdf"
                Else
                    res = foldername + "\" + file_name + ".tiff"
                End If
        End Select

        Return res
    End Function

    ''' <summary>
    ''' Predicts the path of the first file a multipage export writes. Per-page formats get the "_0"
    ''' suffix that ExportFilesAsFileTypeToTargetpath gives page 0, while PDF has none because the
    ''' buffer becomes one file. GetFilename tests this path for a name clash. BMP has no case here
    ''' and maps to _0.jpg.
    ''' </summary>
    Private Function CreateScanTargePathWithNameMultipage(ByRef target As clsScanTargetConfig, ByVal file_name As String) As String
        Dim res As String = ""
        Dim foldername As String

        foldername = target.scan_path

        If target.scan_path.Trim.Length = 0 Then
            foldername = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        End If

        If target.scan_path.Trim.Length > 0 Then
            If target.scan_path.Substring(0, 1) = "%" Then
                foldername = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\" + target.scan_path.Substring(1)
            End If
        End If

        Dim live As Integer = Me.mGlobalSceyeConfig.color_mode

        Select Case live
            Case 1, 2
                Select Case target.filetype
                    Case "PDF"
                        res = foldername + "\" + file_name + ".pdf"
                    Case "JPG"
                        res = foldername + "\" + file_name + "_0.jpg"
                    Case "PNG"
                        res = foldername + "\" + file_name + "_0.png"
                    Case "TIFF"
                        res = foldername + "\" + file_name + "_0.tiff"
                    Case Else
                        res = foldername + "\" + file_name + "_0.jpg"
                End Select
            Case Else
                res = foldername + "\" + file_name + "_0.tiff"
        End Select

        Return res
    End Function

    ''' <summary>
    ''' Buffer folder state: mTempFolderPath is the multipage buffer and mTempFolderCreated marks it
    ''' ready. The single-scan pair holds the folder used when a target asks for a name after
    ''' scanning.
    ''' </summary>
    Private mTempFolderCreated As Boolean
    Private mTempFolderPath As String

    Private mTempFolderSingleScanCreated As Boolean
    Private mTempFolderPathSingleScan As String

    ''' <summary>
    ''' Number used for the next buffered page name; CreateImageListView sets it to the buffer's
    ''' file count and ScanToBuffer increments it.
    ''' </summary>
    Private mMultipageScanCounter As Integer

    ''' <summary>
    ''' Writes every buffered page to _target_path as base_N plus strEnding. With copy True the
    ''' files are copied unchanged; otherwise each is decoded and re-encoded with the current
    ''' target's quality. An empty or Nothing base_name is replaced by a timestamp. On the first
    ''' failure a message names the failing path, later pages are not written and False is returned,
    ''' which keeps the caller from clearing the buffer.
    ''' </summary>
    Private Function ExportFilesAsFileTypeToTargetpath(ByVal _source_path As String, ByVal _target_path As String, ByVal format As System.Drawing.Imaging.ImageFormat, ByVal strEnding As String, ByVal copy As Boolean, ByVal base_name As String) As Boolean
        Dim name2 As String = ""

        If base_name Is Nothing Then
            base_name = ""
        End If

        If base_name.Trim.Length = 0 Then
            Dim time As DateTime = New DateTime()
            time = DateTime.Now
            name2 = time.ToString("yyyy-MM-dd-HH-mm-ss")
        Else
            name2 = base_name
        End If

        Dim filecounter As Integer = 0
        Dim filepath As String = ""

        Try
            For Each filename As String In Directory.GetFiles(mTempFolderPath).OrderBy(Function(f) f, StringComparer.Ordinal)
                ' Pages are named base_N plus the ending, counting from 0. With base "report" they
                ' become report_0.jpg, report_1.jpg and so on, in the name order of the
                ' buffered files (page order).
                filepath = _target_path + "\" + name2 + "_" + CType(filecounter, String) + strEnding
                filecounter += 1
                If copy Then
                    ' File.Copy does not overwrite, so an existing page name at the target stops
                    ' the export with an error.
                    File.Copy(filename, filepath)
                Else
                    ' Read through a stream: GDI+ itself would take a "\" in the path literally under Mono.
                    Dim bmp As New Bitmap(New MemoryStream(File.ReadAllBytes(filename)))
                    ' The inner save throws, so a failed page ends the export with one message.
                    SaveBmpWithQualityIntern(bmp, filepath, format, mCurrentScanTargetConfig.quality)
                    bmp.Dispose()
                    bmp = Nothing
                End If
            Next
        Catch ex As Exception
            SaveFileErrorMsg(filepath)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Empties the folder with the observer paused, so the deletions raise no change events, then
    ''' rebuilds the thumbnail list once. Deletion errors are ignored.
    ''' </summary>
    Private Sub CleanTempPath(ByVal strPath As Object)
        EnableFileSystemWatcher(False)

        Try
            For Each filename As String In Directory.GetFiles(CType(strPath, String))
                File.Delete(filename)
            Next
        Catch ex As Exception

        End Try
        UpdateImageList()
        EnableFileSystemWatcher(True)
    End Sub

    ''' <summary>
    ''' Asks the user for a file name and reports the outcome. 2 means a new name was entered and is
    ''' returned in file_name; 0 means an empty name or a name whose file already exists; 1 means
    ''' the dialog was cancelled; -1 remains when an exception occurs. Callers loop while the result
    ''' is 0, pausing 300 ms before asking again, and the previous name is prefilled. The input
    ''' manager is deactivated for the dialog and activated again afterwards, also after an
    ''' exception.
    ''' </summary>
    Private Function GetFilename(ByRef target As clsScanTargetConfig, ByRef file_name As String, ByVal multipage As Boolean) As Integer
        Dim res As Integer = -1
        Try

            m_input_manager.Deactivate()


            Dim strFilename As String = Nothing

            Dim ibox As InputDialog = New InputDialog
            ibox.Translate(mLng)
            If Not file_name Is Nothing Then
                ibox.SetFileName(file_name)
            End If

            Dim dialog_result = ibox.ShowDialog
            If dialog_result = DialogResult.OK Then
                strFilename = ibox.GetFilterdText
                If strFilename.Trim.Length = 0 Then
                    res = 0
                    file_name = strFilename
                End If
                If res = 0 Then
                    Exit Try
                End If

                Dim file_path As String = ""
                If Not multipage Then
                    file_path = CreateScanTargePathWithName(target, strFilename)
                Else
                    file_path = CreateScanTargePathWithNameMultipage(target, strFilename)
                End If

                ' The multipage flag decides which predicted path is checked: the single file, or
                ' the first page with its _0 suffix.
                If File.Exists(file_path) Then
                    JustScanMessage.Message.MsgBox(Me, mLng.GetText("NameExists", "Name already exists"))
                    res = 0
                    file_name = strFilename
                Else
                    res = 2
                    file_name = strFilename
                End If

            Else

                res = 1
                file_name = Nothing
            End If


        Catch ex As Exception
            m_input_manager.Activate()
        End Try

        m_input_manager.Activate()
        Return res
    End Function

    ''' <summary>
    ''' Saves a scan to target. In multipage mode with buffered pages, the buffer is exported
    ''' instead of scanning: PDF merges all pages into one file, JPG and PNG re-encode each page,
    ''' and TIFF copies them. Otherwise the camera gets the configured DPI, colour mode and filter,
    ''' and one frame is requested into the path from CreateScanTargePath. With autoname 0 the user
    ''' names the result, and the file is moved from the temp folder to the named path.
    ''' </summary>
    Private Sub ScanWithTarget(ByVal target As clsScanTargetConfig)

        If Me.mGlobalSceyeConfig.multipage_mode > 0 Then
            If Not mImageList Is Nothing Then
                If mImageList.Items.Count > 0 Then
                    EnableFileSystemWatcher(False)
                    Dim foldername As String
                    Dim customfilename As String = Nothing

                    ' Without autonaming, the name is asked for before the export; a cancel (1)
                    ' returns with the buffer untouched.
                    If target.autoname = 0 Then

                        Dim tmp As Integer = GetFilename(target, customfilename, True)
                        While (tmp < 1 And tmp > -1)
                            System.Threading.Thread.Sleep(300)
                            tmp = GetFilename(target, customfilename, True)
                        End While
                        If tmp = 1 Then
                            Return
                        End If

                    End If

                    Dim oldCursor As System.Windows.Forms.Cursor
                    oldCursor = Me.Cursor
                    Me.Cursor = Cursors.WaitCursor

                    ' For PDF this is a full timestamped file path, not a folder. With autoname 0
                    ' it lies in the temp folder and is moved to the user's name after the merge.
                    foldername = CreateScanTargePath(target, False)

                    If target.autoname = 0 Then
                        foldername = CreateScanTargePath(target, True)
                    End If

                    Select Case target.filetype
                        Case "PDF"

                            ' A failed PDF job is shown as a save error and keeps the buffer.
                            Try
                                GeneratePDfFromTempFolderAndCopy(foldername)
                            Catch ex As Exception
                                SaveFileErrorMsg(foldername)
                                Exit Select
                            End Try

                            ' The merged file is copied to the chosen name and the temp copy is
                            ' removed; File.Copy fails if that name already exists.
                            If target.autoname = 0 Then
                                Dim target_path As String = CreateScanTargePathWithName(target, customfilename)
                                Try
                                    File.Copy(foldername, target_path)
                                    File.Delete(foldername)
                                Catch ex As Exception
                                    SaveFileErrorMsg(foldername)
                                End Try
                            End If

                        Case "JPG"
                            ' With filename False only the target folder is returned. Pages are
                            ' named from customfilename, or from a timestamp when no name was
                            ' asked for.
                            foldername = CreateScanTargePathIntern(target, False, False)
                            ' ExportFilesAsFileTypeToTargetpath reports its own errors and does
                            ' not throw; the buffer is cleared only after an export that succeeded.
                            If ExportFilesAsFileTypeToTargetpath(mTempFolderPath, foldername, System.Drawing.Imaging.ImageFormat.Jpeg, ".jpg", False, customfilename) Then CleanTempPath(mTempFolderPath)

                        Case "PNG"
                            foldername = CreateScanTargePathIntern(target, False, False)
                            If ExportFilesAsFileTypeToTargetpath(mTempFolderPath, foldername, System.Drawing.Imaging.ImageFormat.Png, ".png", False, customfilename) Then CleanTempPath(mTempFolderPath)

                        Case "TIFF"
                            foldername = CreateScanTargePathIntern(target, False, False)
                            ' Buffered pages are already TIFF files, since ScanToBuffer saves them
                            ' through a TIFF target, so they are copied unchanged.
                            If ExportFilesAsFileTypeToTargetpath(mTempFolderPath, foldername, System.Drawing.Imaging.ImageFormat.Jpeg, ".tiff", True, customfilename) Then CleanTempPath(mTempFolderPath)
                    End Select
                    Me.Cursor = oldCursor
                    EnableFileSystemWatcher(True)
                    Return
                End If
            End If
        End If

        EnableFileSystemWatcher(False)

        Dim dpi As Integer = mGlobalSceyeConfig.dpi
        Dim colormode As Integer = mGlobalSceyeConfig.color_mode
        ' Config filter 0, 1 and 2 select the camera values 7, 39 and 103; any other setting keeps
        ' 7.
        Dim filter As Integer = 8
        filter = 7 '' standard
        Select Case mGlobalSceyeConfig.filter
            Case 0
                filter = 7
            Case 1 ''sharp
                filter = 39
            Case 2
                filter = 103 ''grayscale
        End Select

        CamControl.SetSaveDPI(mGlobalSceyeConfig.dpi)
        CamControl.SetSaveColorMode(colormode)
        CamControl.SetSaveAddParam(filter) ''standard filter

        ' With autoname 0 the frame is first written to the single-scan temp folder, since the
        ' final name is only known after the dialog below.
        Dim createTempTargetPath As Boolean = False
        If target.autoname = 0 Then
            createTempTargetPath = True
        End If

        Dim savePath As String = Me.CreateScanTargePath(target, createTempTargetPath)
        ' Set before requesting the frame, because the image-ready handler takes its output path
        ' from here.
        mCurrentSaveFilePath = savePath

        CamControl.GetLastFrameExt(savePath, 1)


        If target.autoname = 0 Then
            Dim customfilename As String = Nothing

            ' Asked after the frame is requested; the loop repeats while the answer is 0 (empty or
            ' taken name). On cancel the temp file stays where it is.
            Dim tmp As Integer = GetFilename(target, customfilename, False)
            While (tmp < 1 And tmp > -1)
                System.Threading.Thread.Sleep(300)
                tmp = GetFilename(target, customfilename, False)
            End While
            Select Case tmp
                Case 1
                    Return
                Case 2

                    Dim target_path As String = CreateScanTargePathWithName(target, customfilename)
                    Try
                        ' Moved as a copy followed by a delete, so a failed copy leaves the temp
                        ' file in place.
                        File.Copy(savePath, target_path)
                        File.Delete(savePath)
                    Catch ex As Exception
                        SaveFileErrorMsg(target_path)
                    End Try


            End Select
        End If

        ' One-shot: TimerDirCount1_Tick stops itself after refreshing the target file counts.
        Me.TimerDirCount1.Start()
        EnableFileSystemWatcher(True)
    End Sub

    ''' <summary>
    ''' Handles camera detection events. Status -1 (hand) re-arms safe_autoscan and restarts the
    ''' auto-save countdown when buffered pages wait. Status 1 with a new object counter scans once
    ''' the number of valid corners reaches autoscan_corner: with autoscan_corner 3, numValidCorners
    ''' 4 starts TimerScan, while 2 only starts Timer1. With auto-save and multipage on, every event
    ''' other than a hand detection stops a running countdown.
    ''' </summary>
    Private Sub NewObj(ByVal sender As Object, ByVal e As AxSC_MVCAM1Lib._DSC_MVCam1Events_NewObjectDetectedEvent) Handles CamControl.NewObjectDetected
        Console.WriteLine("New Object status: " + CType(e.status, String) + " objCounter: " + CType(e.objCounter, String) + " numValidCorners: " + CType(e.numValidCorners, String))

        If e.status = -1 Then ''hand detected

            If mGlobalSceyeConfig.autoscan_mode = 1 And mGlobalSceyeConfig.safe_autoscan = 1 Then
                mAutoScanEnabled = True
                Console.WriteLine("mAutoScanEnabled = True " + CType(e.status, String) + " objCounter: " + CType(e.objCounter, String) + " numValidCorners: " + CType(e.numValidCorners, String))
            End If

            '' When hand dedected reset AutoSave
            If Not mLoading And mGlobalSceyeConfig.auto_save = 1 And mGlobalSceyeConfig.multipage_mode > 0 Then
                If mImageList.Items.Count > 0 Then
                    ' Each hand detection replaces the timer with a fresh one starting at 0 ms, so
                    ' the countdown always restarts from the beginning. It starts only if the
                    ' buffer holds pages.
                    If mAutoSaveTimer Is Nothing Then
                        mAutoSaveTimer = New System.Windows.Forms.Timer
                    Else
                        mAutoSaveTimer.Dispose()
                        mAutoSaveTimer = Nothing
                        mAutoSaveTimer = New System.Windows.Forms.Timer
                    End If
                    mAutosaveTime = 0
                    mAutoSaveTimer.Interval = 100
                    AddHandler mAutoSaveTimer.Tick, AddressOf HandleAutoSaveTimerTick
                    mAutoSaveTimer.Start()
                End If
            End If

            mLastObjectCounterPause = e.objCounter
        ElseIf e.status = 1 And e.objCounter <> mLastObjectCounter Then

            If Not mAutoScanEnabled Then
                Exit Sub
            End If

            If mAutoScanTargetGuid.Trim.Length = 0 Then
                Exit Sub
            End If

            Dim autoscan_corner As Integer = mGlobalSceyeConfig.autoscan_corner

            If e.numValidCorners >= autoscan_corner Then
                ' With safe_autoscan, only one scan is allowed per arming: the flag stays False
                ' until the next hand detection.
                If mGlobalSceyeConfig.safe_autoscan = 1 Then
                    mAutoScanEnabled = False
                End If
                ' The scan is deferred to TimerScan's tick, which rechecks connection and arm
                ' state.
                Me.TimerScan.Enabled = True


            Else

                Me.mSignalType = 1

                Me.Timer1.Interval = 100

                Me.Timer1.Enabled = True
            End If

            If Not mLoading And mGlobalSceyeConfig.auto_save = 1 And mGlobalSceyeConfig.multipage_mode > 0 Then
                ResetAutoSaveTimer()
            End If

            ' Recorded even when the corner count was too low, so the same object does not trigger
            ' again under that counter.
            mLastObjectCounter = e.objCounter
        Else
            If Not mLoading And mGlobalSceyeConfig.auto_save = 1 And mGlobalSceyeConfig.multipage_mode > 0 Then
                ResetAutoSaveTimer()
            End If

        End If
    End Sub

    Private Delegate Sub UpdateAutoSaveTimeD()

    ''' <summary>
    ''' Pushes the elapsed and total auto-save times to the progress form on the UI thread, and only
    ''' while the form is shown.
    ''' </summary>
    Private Sub UpdateAutoSaveTime()
        If Me.InvokeRequired Then
            Invoke(New UpdateAutoSaveTimeD(AddressOf UpdateAutoSaveTime))
            Return
        End If
        If mAutoSaveForm.isShown = 0 Then
            Return
        End If
        mAutoSaveForm.SetProgress(mAutosaveTime, mGlobalSceyeConfig.auto_save_time)
    End Sub

    ''' <summary>
    ''' Stops a running countdown, hides its form and resets the elapsed time, keeping the timer
    ''' object; only the next hand detection starts a new countdown.
    ''' </summary>
    Private Sub ResetAutoSaveTimer()
        If mAutoSaveTimer Is Nothing Then
            Return
        End If
        If mAutoSaveTimer.Enabled Then
            mAutoSaveForm.Hide()
            mAutosaveTime = 0
            mAutoSaveTimer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Stops and disposes the countdown timer; HandleAutoSaveTimerTick checks for Nothing
    ''' afterwards and stops rescheduling.
    ''' </summary>
    Private Sub DisableAutoSaveTimer()
        If mAutoSaveTimer Is Nothing Then
            Return
        End If
        If mAutoSaveTimer.Enabled Then
            mAutoSaveTimer.Enabled = False
        End If
        mAutoSaveTimer.Dispose()
        mAutoSaveTimer = Nothing
    End Sub

    ''' <summary>
    ''' Runs every 100 ms while the countdown is active and stops the timer during its own work.
    ''' mAutosaveTime grows by the interval after each tick; the form appears once more than 300 ms
    ''' have passed. When auto_save_time is reached, TriggerEnter exports the buffer and the timer
    ''' is disposed. With auto_save_time 3000, the export starts on the 31st tick, about 3 s after
    ''' the hand was seen.
    ''' </summary>
    Private Sub HandleAutoSaveTimerTick(sender As Object, e As EventArgs)

        mAutoSaveTimer.Stop()

        If mAutosaveTime > 300 Then
            If mAutoSaveForm.isShown <> 1 Then
                mAutoSaveForm.Show()
            End If
            UpdateAutoSaveTime()
        End If
        If mAutosaveTime >= mGlobalSceyeConfig.auto_save_time Then
            mAutoSaveForm.Hide()
            ''perform trigger space here
            TriggerEnter()
            DisableAutoSaveTimer()
        End If
        If mAutoSaveTimer Is Nothing Then
            Return
        End If
        mAutosaveTime = mAutosaveTime + mAutoSaveTimer.Interval
        mAutoSaveTimer.Start()
    End Sub

    ''' <summary>
    ''' Stops itself, then blocks the UI thread for one second unless mSignalType is -1.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Timer1.Enabled = False
        If Me.mSignalType <> -1 Then
            Thread.Sleep(1000)
        End If
    End Sub

    ''' <summary>
    ''' Autoscan tick. It returns without scanning when there is no autoscan target, the camera
    ''' status is not 3, or GetArmStatus returns 1. In multipage mode the frame goes to the buffer;
    ''' otherwise the autoscan target is scanned, with mCurrentScanTargetConfig set only for the
    ''' duration of ScanWithTarget.
    ''' </summary>
    Private Sub TimerScan_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerScan.Tick
        Me.TimerScan.Enabled = False
        If mAutoScanTargetGuid.Trim.Length = 0 Then
            Return
        End If
        If Me.CamControl.GetConnectionStatus() <> 3 Then
            Return
        End If

        If Me.GetArmStatus <> 1 Then
            If mGlobalSceyeConfig.multipage_mode > 0 Then
                Me.ScanToBuffer()
                Return
            End If

            Dim target As clsScanTargetConfig = mScanTargetConfigDict.Item(mAutoScanTargetGuid)
            mCurrentScanTargetConfig = target
            Me.ScanWithTarget(mCurrentScanTargetConfig)
            mCurrentScanTargetConfig = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Space/Enter tick. Space in multipage mode adds a page to the buffer. Enter sets
    ''' mOverrideMultiPage, which is consumed here and makes ScanWithTarget run: it exports the
    ''' buffer when it has pages, or scans a single frame when it is empty.
    ''' </summary>
    Private Sub TimerScanSpace_Tick(sender As Object, e As EventArgs) Handles TimerScanSpace.Tick
        Me.TimerScanSpace.Enabled = False
        If mSpaceScanTargetGuid.Trim.Length = 0 Then
            Return
        End If
        If Me.CamControl.GetConnectionStatus() <> 3 Then
            Return
        End If

        If Me.GetArmStatus <> 1 Then
            Dim target As clsScanTargetConfig = mScanTargetConfigDict.Item(mSpaceScanTargetGuid)
            If Not mOverrideMultiPage Then
                If mGlobalSceyeConfig.multipage_mode > 0 Then
                    Me.ScanToBuffer()
                    Return
                End If
            Else
                mOverrideMultiPage = False
            End If
            mCurrentScanTargetConfig = target
            Me.ScanWithTarget(mCurrentScanTargetConfig)
            mCurrentScanTargetConfig = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Starts an autoscan through the same deferred timer path as a detected object.
    ''' </summary>
    Private Sub sa_Click(sender As Object, e As EventArgs)
        TimerScan.Enabled = True
    End Sub

    ''' <summary>
    ''' Scans the target picked by HandleEv and clears it afterwards; Stop makes the timer one-shot.
    ''' </summary>
    Private Sub TimerScanTarget_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerScanTarget.Tick
        Me.TimerScanTarget.Stop()
        Me.ScanWithTarget(mCurrentScanTargetConfig)
        mCurrentScanTargetConfig = Nothing
    End Sub

    ''' <summary>
    ''' Refreshes the target file counts once the window is visible and sets mFirstResize.
    ''' </summary>
    Private Sub MainForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.SaveTargetControlList1.UpdateFileCounts()
        mFirstResize = 1
    End Sub

    Private Sub TimerDirCount1_Tick(sender As Object, e As EventArgs) Handles TimerDirCount1.Tick
        Me.TimerDirCount1.Stop()
        Me.SaveTargetControlList1.UpdateFileCounts()
    End Sub
    ''' <summary>
    ''' Repeating timer that refreshes the file counts on every tick.
    ''' </summary>
    Private Sub TimerDirCount2_Tick(sender As Object, e As EventArgs) Handles TimerDirCount2.Tick
        Me.SaveTargetControlList1.UpdateFileCounts()
    End Sub

    ''' <summary>
    ''' Reads the camera's internal state and returns only the scanner state; scans start only when
    ''' it is not 1.
    ''' </summary>
    Private Function GetArmStatus() As Integer
        Dim scanner_state As Integer = -1
        Dim clean As Integer = -1
        Dim level As Integer = -1

        Dim orientation As Integer = -1
        Dim transfer As Integer = -1
        Dim reserved As Integer = -1

        Dim page_id As Integer = -1
        Dim side_id As Integer = -1

        Dim control_value As String = ""
        Dim stateText As String = ""

        Dim nextState As Double = -1
        Dim stateWaitTime As String = CType(-1, String)

        CamControl.GetInternalState(0, level, clean, scanner_state, orientation, transfer, reserved, page_id, side_id, control_value, stateText, nextState, stateWaitTime)
        Return scanner_state
    End Function

    ''' <summary>
    ''' Scanner state seen on the previous poll; a change forces the window state from level.
    ''' </summary>
    Private LastArmState As Integer

    Private LastWindowState As FormWindowState

    ''' <summary>
    ''' Flags separating window-state changes made by the program (progNorm, progMinimized) from
    ''' those made by the user (userNorm, userMinimized).
    ''' </summary>
    Private mMin As clsMinimze

    ''' <summary>
    ''' Set to 1 when the form is first shown; MainForm_Resize returns early only while it is -1.
    ''' </summary>
    Private mFirstResize As Integer

    ''' <summary>
    ''' Auto-minimize poll, active when special_autominimize is 1. The timer is stopped during the
    ''' poll and restarted at the end, so polls never overlap. While connected, a change of scanner
    ''' state sets the window from level (0 gives normal, anything else minimized). Otherwise state
    ''' 0 restores the window unless the user minimized it, and other states minimize it unless the
    ''' user restored it. The program flags are set before WindowState changes, so MainForm_Resize
    ''' does not count the change as the user's.
    ''' </summary>
    Private Sub TimerSceyeState_Tick(sender As Object, e As EventArgs) Handles TimerSceyeState.Tick
        Me.TimerSceyeState.Stop()

        Dim scanner_state As Integer = -1
        Dim clean As Integer = -1
        Dim level As Integer = -1

        Dim orientation As Integer = -1
        Dim transfer As Integer = -1
        Dim reserved As Integer = -1

        Dim page_id As Integer = -1
        Dim side_id As Integer = -1

        Dim control_value As String = ""
        Dim stateText As String = ""

        Dim nextState As Double = -1
        Dim stateWaitTime As String = CType(-1, String)

        Me.CamControl.GetInternalState(0, level, clean, scanner_state, orientation, transfer, reserved, page_id, side_id, control_value, stateText, nextState, stateWaitTime)

        If Me.CamControl.GetConnectionStatus() = 3 Then
            If scanner_state <> LastArmState Then

                If level = 0 Then
                    Me.mMin.progNorm = 1
                    Me.mMin.progMinimized = 0
                    ResetUserMin()
                    Me.WindowState = Windows.Forms.FormWindowState.Normal
                Else
                    Me.mMin.progNorm = 0
                    Me.mMin.progMinimized = 1
                    ResetUserMin()
                    Me.WindowState = Windows.Forms.FormWindowState.Minimized
                End If
            End If
            If scanner_state = 0 Then
                If Me.WindowState <> Windows.Forms.FormWindowState.Normal Then
                    If Me.mMin.userMinimized = 0 Then
                        Me.mMin.progNorm = 1
                        Me.mMin.progMinimized = 0
                        ResetUserMin()
                        Me.WindowState = Windows.Forms.FormWindowState.Normal
                    End If
                End If
            Else
                If Me.WindowState <> Windows.Forms.FormWindowState.Minimized Then
                    If Me.mMin.userNorm = 0 Then
                        Me.mMin.progNorm = 0
                        Me.mMin.progMinimized = 1
                        ResetUserMin()
                        Me.WindowState = Windows.Forms.FormWindowState.Minimized
                    End If
                End If
            End If

            LastArmState = scanner_state
        End If
        TimerSceyeState.Start()
    End Sub

    Private Sub ResetUserMin()
        Me.mMin.userNorm = 0
        Me.mMin.userMinimized = 0
    End Sub

    ''' <summary>
    ''' With resizing disabled, every resize reapplies the orientation size without writing to the
    ''' camera, which includes SetOrientation's 300 ms pause. The Minimized and Normal cases record
    ''' a change as the user's unless the program flag for that state is set.
    ''' </summary>
    Private Sub MainForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Console.WriteLine(CType(Me.Width, String) + " : " + CType(Me.Height, String))
        If mFirstResize = -1 Then
            Return
        End If

        If mGlobalSceyeConfig.editable_resize = 0 Then
            SetOrientation(mGlobalSceyeConfig.orientation_index, False)
        End If


        Select Case Me.WindowState
            Case FormWindowState.Minimized
                If Me.mMin.progMinimized = 0 Then
                    Me.mMin.userMinimized = 1
                    Me.mMin.userNorm = 0
                End If
                Console.WriteLine("Minimized")
            Case FormWindowState.Maximized
                Console.WriteLine("Maximized")
            Case FormWindowState.Normal
                If Me.mMin.progNorm = 0 Then
                    Me.mMin.userNorm = 1
                    Me.mMin.userMinimized = 0
                End If
                Console.WriteLine("Normal")
        End Select
        If Me.WindowState <> LastWindowState Then

            LastWindowState = Me.WindowState
            If Me.WindowState = Windows.Forms.FormWindowState.Maximized Then

            End If

            If Me.WindowState = Windows.Forms.FormWindowState.Normal Then

            End If

        End If
    End Sub

    ''' <summary>
    ''' Menu item that lets the user replace the configuration file.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        ReloadConfig()
    End Sub

    ''' <summary>
    ''' Events from MainControl1's control panel, connected to it by LoadControl during Load.
    ''' </summary>
    Private WithEvents mSceyeEvent As clsSceyeEvent

    ''' <summary>
    ''' Syncs the panel's laser, LED and auto-crop switches with the camera's current state.
    ''' </summary>
    Private Sub SetSceyeControlValues()
        '' Laser
        If CamControl.GetLaserStatus = 1 Then
            MainControl1.SetLaserStatus(True)
        Else
            MainControl1.SetLaserStatus(False)
        End If
        '' LED
        If CamControl.GetLEDStatus = 1 Then
            MainControl1.SetLedStatus(True)
        Else
            MainControl1.SetLedStatus(False)
        End If
        '' auto trapeze

        If CamControl.GetAutoDetection = 0 Then
            MainControl1.SetAutoCropStatus(False)
        Else
            MainControl1.SetAutoCropStatus(True)
        End If


    End Sub

    ''' <summary>
    ''' Switches the laser from the panel without changing the configuration value, so the next
    ''' PerformSettings restores the configured state.
    ''' </summary>
    Private Sub HandleLaser(enable As Boolean) Handles mSceyeEvent.Laser
        If enable Then
            CamControl.LaserSwitch(1)
        Else
            CamControl.LaserSwitch(0)
        End If
    End Sub

    ''' <summary>
    ''' Switches the LED from the panel; as with the laser, the configuration value is left
    ''' unchanged.
    ''' </summary>
    Private Sub HandleLed(enable As Boolean) Handles mSceyeEvent.Led
        If enable Then
            CamControl.LEDSwitch(1)
        Else
            CamControl.LEDSwitch(0)
        End If
    End Sub

    ''' <summary>
    ''' Enabling also turns camera detection on (2). Disabling only clears the flag and
    ''' autoscan_mode and leaves the camera's detection mode as it is.
    ''' </summary>
    Private Sub HandleAutoscan(enable As Boolean) Handles mSceyeEvent.AutoScan
        If enable Then
            mAutoScanEnabled = True
            CamControl.SetAutoDetection(2)
            mGlobalSceyeConfig.autoscan_mode = 1
        Else
            mAutoScanEnabled = False
            mGlobalSceyeConfig.autoscan_mode = 0
        End If
    End Sub

    ''' <summary>
    ''' Stores the panel value in mAutoScanCorner; NewObj compares the corner count against
    ''' mGlobalSceyeConfig.autoscan_corner.
    ''' </summary>
    Private Sub HandleAutoscanCorner(corner As Integer) Handles mSceyeEvent.AutoScanCorner
        mAutoScanCorner = corner
    End Sub

    ''' <summary>
    ''' Panel index 0, 1 and 2 maps to colour mode 1, 2 and 3 (index 1 gives mode 2); any other
    ''' index gives 0. The mode goes to both the configuration and the camera, so later file names
    ''' and saves follow it.
    ''' </summary>
    Private Sub HandleColorMode(mode As Integer) Handles mSceyeEvent.ColorMode
        Dim new_mode As Integer = 0
        Select Case mode
            Case 0
                new_mode = 1
            Case 1
                new_mode = 2
            Case 2
                new_mode = 3
        End Select
        mColorMode = new_mode
        mGlobalSceyeConfig.color_mode = new_mode
        CamControl.SetColorMode(new_mode)
    End Sub

    ''' <summary>
    ''' Panel changes are ignored while loading. Otherwise the orientation is applied and the full
    ''' settings are reapplied, which also recalculates the window size.
    ''' </summary>
    Private Sub HandleOrientation(index As Integer) Handles mSceyeEvent.Orientation
        If mLoading Then
            Return
        End If
        SetOrientation(index)
        PerformSettings()
    End Sub

    ''' <summary>
    ''' Only stored; ScanWithTarget and ScanToBuffer send it to the camera with SetSaveDPI at the
    ''' next scan.
    ''' </summary>
    Private Sub HandleDpi(dpi As Integer) Handles mSceyeEvent.Dpi
        mGlobalSceyeConfig.dpi = dpi
    End Sub

    Private Sub HandleScanSound(enable As Boolean) Handles mSceyeEvent.ScanSound
        If enable Then
            CamControl.SetSpecialFeatures(11, 1)
        Else
            CamControl.SetSpecialFeatures(11, 0)
        End If
    End Sub

    ''' <summary>
    ''' The feature value is the inverse of the switch: flash on writes 0, as PerformSettings does.
    ''' </summary>
    Private Sub HandleFlash(enable As Boolean) Handles mSceyeEvent.Flash
        If enable Then
            CamControl.SetSpecialFeatures(501, 0)
        Else
            CamControl.SetSpecialFeatures(501, 1)
        End If
    End Sub

    Private Sub HandleAutoCrop(enable As Boolean) Handles mSceyeEvent.AutoCrop
        If enable Then
            CamControl.SetAutoDetection(2)
        Else
            CamControl.SetAutoDetection(0)
        End If
    End Sub

    ''' <summary>
    ''' Stores the mode in the configuration and applies it at once.
    ''' </summary>
    Private Sub HandleWhiteBalance(mode As Integer) Handles mSceyeEvent.WhiteBalance
        mGlobalSceyeConfig.whitebalance_mode = mode
        SetAutoWhiteBalance()
    End Sub

    ''' <summary>
    ''' Handles keys from the input manager. Ctrl+L picks a new configuration, and Ctrl+R reapplies
    ''' the settings and shows a confirmation box. Space starts TimerScanSpace and Enter goes
    ''' through TriggerEnter; handled ends True for both and False for every other key.
    ''' </summary>
    Private Sub HandleKeyDownNoModifier(key As Keys, control As Boolean, shift As Boolean, ByRef handled As Boolean) Handles m_input_manager.SendKey
        If control Then
            If key = Keys.L Then
                handled = True
                ReloadConfig()
            End If

            If key = Keys.R Then
                handled = True
                PerformSettings()
                MsgBox("PerformSettings")
            End If
        End If
        If key = Keys.Space Then
            TimerScanSpace.Enabled = True
            handled = True
        ElseIf key = Keys.Enter Then
            TriggerEnter()
            handled = True
        Else
            handled = False
        End If
    End Sub

    ''' <summary>
    ''' Set by TriggerEnter and cleared by TimerScanSpace_Tick, making that tick skip the buffer and
    ''' call ScanWithTarget.
    ''' </summary>
    Private mOverrideMultiPage As Boolean

    ''' <summary>
    ''' Shared by the Enter key and the auto-save countdown.
    ''' </summary>
    Private Sub TriggerEnter()
        mOverrideMultiPage = True
        TimerScanSpace.Enabled = True
    End Sub

    Private WithEvents mSaveTargetEvent As clsSaveTargetEvent


    ''' <summary>
    ''' Target button click. With the camera connected and the arm status not 1, the clicked target
    ''' becomes current and TimerScanTarget scans it on its next tick; unknown guids are ignored.
    ''' </summary>
    Private Sub HandleEv(ByRef obj As SaveTargetControl) Handles mSaveTargetEvent.TargetNameClicked

        If Me.CamControl.GetConnectionStatus() <> 3 Then
            Return
        End If
        If Me.GetArmStatus <> 1 Then


            Dim target_config As clsScanTargetConfig = Nothing

            Dim guid As String = obj.GetTargetGuid()
            If mScanTargetConfigDict.TryGetValue(guid, target_config) Then

                If Not target_config Is Nothing Then

                    mCurrentScanTargetConfig = target_config
                    Me.TimerScanTarget.Start()
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Observer of the buffer folder whose change event refreshes the thumbnails; it is replaced
    ''' whenever CreateTempFolder attaches a folder.
    ''' </summary>
    Private mFileSystemWatcher As clsFileSystemObserver

    ''' <summary>
    ''' Attaches the multipage buffer folder and returns at once if one is already attached. A path
    ''' saved in the registry is reused, and recreated if deleted, so buffered pages survive a
    ''' restart. Without a saved path, a new JS_&lt;guid&gt; folder is created under the temp
    ''' directory only when create is True, and its path is saved.
    ''' </summary>
    Private Sub CreateTempFolder(ByVal create As Boolean)
        If mTempFolderCreated Then
            Return
        End If

        If Not mFileSystemWatcher Is Nothing Then
            mFileSystemWatcher = Nothing
        End If

        Dim temp_folder_path As String = ReadTempPathFromReg()

        If temp_folder_path.Trim.Length = 0 Then

            If Not create Then
                ''do nothing
                Return
            End If
            Dim path As String = My.Computer.FileSystem.SpecialDirectories.Temp
            Dim Guid As String

            Guid = System.Guid.NewGuid().ToString()
            Guid = "JS_" + Guid
            Dim foldername As String = path + "\" + Guid
            Try


                If Not Directory.Exists(foldername) Then
                    Directory.CreateDirectory(foldername)
                End If

            Catch ex As Exception
                JustScanMessage.Message.MsgBox(Me, mLng.GetText("CreateTempFolderError", "Error can't create temp folder!"))
                Return
            End Try

            mTempFolderPath = foldername

            ' A new observer is made for the folder, and its events go to HandleTempFolderChange.
            mFileSystemWatcher = New clsFileSystemObserver(mTempFolderPath)
            mFileSystemWatcher.EnableEvents(True)

            AddHandler mFileSystemWatcher.FileSystemChanged, AddressOf HandleTempFolderChange
            mTempFolderCreated = True
            WriteTempPathToReg(mTempFolderPath)
            TextBox1.Text = foldername
        Else
            Try
                If Not Directory.Exists(temp_folder_path) Then
                    Directory.CreateDirectory(temp_folder_path)
                End If
                If Directory.Exists(temp_folder_path) Then
                    mTempFolderPath = temp_folder_path

                    mFileSystemWatcher = New clsFileSystemObserver(mTempFolderPath)
                    mFileSystemWatcher.EnableEvents(True)

                    AddHandler mFileSystemWatcher.FileSystemChanged, AddressOf HandleTempFolderChange
                    mTempFolderCreated = True
                    TextBox1.Text = temp_folder_path
                End If
            Catch ex As Exception
                JustScanMessage.Message.MsgBox(Me, mLng.GetText("CreateTempFolderError", "Error can't create temp folder!"))
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Creates the single-scan temp folder (JS2_ prefix) once per run and remembers it; later calls
    ''' return immediately.
    ''' </summary>
    Private Sub CreateTempFolderForSingleScan()
        If mTempFolderSingleScanCreated Then
            Return
        End If

        Dim path As String = My.Computer.FileSystem.SpecialDirectories.Temp
        Dim Guid As String

        Guid = System.Guid.NewGuid().ToString()
        Guid = "JS2_" + Guid
        Dim foldername As String = path + "\" + Guid

        Try
            If Not Directory.Exists(foldername) Then
                Directory.CreateDirectory(foldername)
            End If
        Catch ex As Exception
            JustScanMessage.Message.MsgBox(Me, mLng.GetText("CreateTempFolderError", "Error can't create temp folder!"))
            Return
        End Try

        mTempFolderPathSingleScan = foldername
        mTempFolderSingleScanCreated = True
    End Sub

    Private Sub ClearTempFolderSingleScan()
        Try
            If Directory.Exists(mTempFolderPathSingleScan) Then
                Directory.Delete(mTempFolderPathSingleScan)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when no observer exists. Callers turn it off around their own writes to the
    ''' buffer folder.
    ''' </summary>
    Private Sub EnableFileSystemWatcher(ByVal enable As Boolean)
        If Not mFileSystemWatcher Is Nothing Then
            mFileSystemWatcher.EnableEvents(enable)
        End If
    End Sub

    Private Delegate Sub UpdateImageListDelegate()

    ''' <summary>
    ''' Rebuilds the thumbnail list from the buffer folder in name order. When called off the UI
    ''' thread, as an observer event may be, it re-invokes itself on the form's thread and returns.
    ''' </summary>
    Private Sub UpdateImageList()

        If Me.InvokeRequired Then
            Me.Invoke(New UpdateImageListDelegate(AddressOf UpdateImageList))
            Return
        End If

        If Not mImageList Is Nothing Then
            mImageList.Items.Clear()
            If mTempFolderPath.Trim.Length = 0 Then
                Return
            End If
            For Each filename As String In Directory.GetFiles(mTempFolderPath).OrderBy(Function(f) f, StringComparer.Ordinal)
                Dim item As Manina.Windows.Forms.ImageListViewItem
                item = New Manina.Windows.Forms.ImageListViewItem(filename)
                mImageList.Items.Add(item)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Any change in the buffer folder rebuilds the whole thumbnail list.
    ''' </summary>
    Private Sub HandleTempFolderChange(ByVal strPath As String)

        UpdateImageList()

    End Sub

    ''' <summary>
    ''' Starts a one-shot 500 ms timer that adds a page to the buffer.
    ''' </summary>
    Private Sub TiggerScanToBuffer()
        Dim timer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer
        timer.Interval = 500
        AddHandler timer.Tick, AddressOf HandleTriggerScanToBuffer
        timer.Enabled = True
    End Sub

    Private Sub HandleTriggerScanToBuffer(sender As Object, e As EventArgs)
        Dim timer As System.Windows.Forms.Timer = CType(sender, System.Windows.Forms.Timer)
        timer.Enabled = False
        ScanToBuffer()
    End Sub

    ''' <summary>
    ''' Adds one page to the multipage buffer. It makes sure the buffer folder exists and sets a
    ''' temporary TIFF target at quality 7, so the image handler writes TIFF. It then applies DPI,
    ''' colour mode and filter and requests a frame into the next js_scan_NNNN.tiff. The observer is
    ''' off during the call, and the path is added to the thumbnails directly.
    ''' </summary>
    Private Sub ScanToBuffer()

        EnableFileSystemWatcher(False)
        mScanActive = True
        Me.CreateTempFolder(True)

        Dim target As clsScanTargetConfig = New clsScanTargetConfig

        target.quality = 7
        target.filetype = "TIFF"
        mCurrentScanTargetConfig = target

        Dim colormode As Integer

        Dim filter As Integer = 8
        Dim dpi As Integer
        dpi = mGlobalSceyeConfig.dpi
        colormode = mGlobalSceyeConfig.color_mode
        filter = 7 ''default case
        Select Case mGlobalSceyeConfig.filter
            Case 0
                filter = 7
            Case 1
                filter = 39
            Case 2
                filter = 103
        End Select

        CamControl.SetSaveDPI(mGlobalSceyeConfig.dpi)
        CamControl.SetSaveColorMode(colormode)
        CamControl.SetSaveAddParam(filter) ''standard filter

        Dim foldername As String = ""
        Dim filename As String = ""
        ' The local filetype is fixed to TIFF, so every buffered page gets the .tiff extension,
        ' whatever the colour mode.
        Dim filetype As String = "TIFF"

        ' Names continue from the buffer's file count. With 3 files the next page is js_scan_0003
        ' (padded, so name order is page order).
        filename = "js_scan_" + mMultipageScanCounter.ToString("D4")
        mMultipageScanCounter += 1

        foldername = mTempFolderPath

        If colormode = 1 Or colormode = 2 Then
            Select Case filetype
                Case "PDF"
                    foldername = foldername + "\" + filename + ".pdf"
                Case "JPG"
                    foldername = foldername + "\" + filename + ".jpg"
                Case "PNG"
                    foldername = foldername + "\" + filename + ".png"
                Case "TIFF"
                    foldername = foldername + "\" + filename + ".tiff"
                Case Else
                    foldername = foldername + "\" + filename + ".jpg"
            End Select
        Else
            foldername = foldername + "\" + filename + ".tiff"
        End If

        mCurrentSaveFilePath = foldername

        ' The image handler reads mCurrentSaveFilePath and the TIFF target set above; the target
        ' is cleared again right after the request.
        CamControl.GetLastFrameExt(foldername, 1)

        If Not mImageListUpdate Then
            If Not mImageList Is Nothing Then
                mImageList.Items.Add(foldername)
            End If
        End If
        mCurrentScanTargetConfig = Nothing

        mScanActive = False
        EnableFileSystemWatcher(True)
    End Sub

    ''' <summary>
    ''' Countdown state: the timer ticks every 100 ms, and mAutosaveTime holds the elapsed
    ''' milliseconds that are compared with auto_save_time.
    ''' </summary>
    Private mAutoSaveTimer As System.Windows.Forms.Timer
    Private mAutosaveTime As Integer

    Private WithEvents mAutoSaveForm As AutoSaveForm

    Private mImageListUpdate As Boolean

    Private mScanActive As Boolean

    Private Sub NameTile_Click(sender As Object, e As EventArgs) Handles NameTile.Click
        TiggerScanToBuffer()
    End Sub

    Private mImageListFileCount As Integer

    ''' <summary>
    ''' Opens a file with its associated program through the shell; a failure shows the translated
    ''' error with the file name.
    ''' </summary>
    Private Sub ShellExecute(ByVal File As String)
        Try
            Dim newProcess As New Process
            newProcess.StartInfo.FileName = File
            newProcess.StartInfo.UseShellExecute = True
            newProcess.StartInfo.RedirectStandardOutput = False
            newProcess.Start()
            newProcess.Dispose()
        Catch ex As Exception
            Dim message As String = mLng.GetText("ErrorExecuteFile", "Error can't execute:")
            message = message + " " + File
            JustScanMessage.Message.MsgBox(Me, message)
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a thumbnail opens that page's file.
    ''' </summary>
    Private Sub HandleImageListView1_ItemDoubleClick(sender As Object,
                                                     e As Manina.Windows.Forms.ItemClickEventArgs)
        ShellExecute(e.Item.FileName)
    End Sub

    ''' <summary>
    ''' Stores the buffer folder path under the current user's registry key, creating the key when
    ''' it does not exist. An empty string makes the next CreateTempFolder(True) create a fresh
    ''' folder.
    ''' </summary>
    Private Sub WriteTempPathToReg(ByVal strPath As String)
        Using HKCU = Microsoft.Win32.Registry.CurrentUser
            Using myKey = HKCU.OpenSubKey("SOFTWARE\Telratro\sceye6\JustScan", True)
                If Not myKey Is Nothing Then
                    myKey.SetValue("TempFolder", strPath)
                Else
                    Using myKey2 = HKCU.CreateSubKey("SOFTWARE\Telratro\sceye6\JustScan")
                        If Not myKey2 Is Nothing Then
                            myKey2.SetValue("TempFolder", strPath)

                        End If
                    End Using
                End If

            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns the stored buffer folder path, or an empty string when the key is missing.
    ''' </summary>
    Private Function ReadTempPathFromReg() As String
        Dim strStringValue As String = ""
        Using HKCU = Microsoft.Win32.Registry.CurrentUser
            Using myKey = HKCU.OpenSubKey("SOFTWARE\Telratro\sceye6\JustScan")
                If Not myKey Is Nothing Then
                    strStringValue = myKey.GetValue("TempFolder")
                End If
            End Using
        End Using

        Return strStringValue
    End Function

    ''' <summary>
    ''' Replaces the thumbnail view with a new one in the MP_IMAGE_LIST panel and fills it from the
    ''' buffer folder in ordinal name order. mMultipageScanCounter is set to the number of files, so
    ''' new pages are numbered after the existing ones. With no buffer path, the view stays empty
    ''' and the counter unchanged.
    ''' </summary>
    Private Sub CreateImageListView()
        If Not mImageList Is Nothing Then
            mImageList.Dispose()
            mImageList = Nothing
        End If
        mImageList = New Manina.Windows.Forms.ImageListView
        MP_IMAGE_LIST.Controls.Add(mImageList)
        mImageList.Dock = DockStyle.Fill
        mImageList.BorderStyle = System.Windows.Forms.BorderStyle.None
        mImageList.ThumbnailSize = New Size(64, 64)

        AddHandler mImageList.ItemDoubleClick, AddressOf HandleImageListView1_ItemDoubleClick

        mImageList.AutoRotateThumbnails = False
        mImageList.ShowCheckBoxes = False
        mImageList.ShowFileIcons = False

        mImageList.ShellIconFallback = False
        mImageList.ShellIconFromFileContent = True
        mImageList.CacheMode = Manina.Windows.Forms.CacheMode.OnDemand

        mImageList.Margin = New System.Windows.Forms.Padding(0)
        mImageList.Padding = New System.Windows.Forms.Padding(0)

        mImageList.SetRenderer(New Manina.Windows.Forms.ImageListViewRenderers.JustScanRenderer)


        Dim filecounter As Integer = 0

        Dim item As Manina.Windows.Forms.ImageListViewItem
        If mTempFolderPath.Trim.Length = 0 Then
            Return
        End If
        For Each filename As String In Directory.GetFiles(mTempFolderPath).OrderBy(Function(f) f, StringComparer.Ordinal)
            item = New Manina.Windows.Forms.ImageListViewItem(filename)
            mImageList.Items.Add(item)
            filecounter += 1
        Next
        mMultipageScanCounter = filecounter
    End Sub


    ''' <summary>
    ''' Reads config.xml from the application-data folder with a forward-only XmlReader.
    ''' Attribute-based elements (ScanSettings, ScanSettingsAdv, Target, Orientation) fill the
    ''' global config, the target dictionary and the orientation list. Elements whose value is their
    ''' text are read with ReadValue. Targets and orientations are cleared first, so a reload
    ''' replaces them. Any exception ends reading silently and keeps what was read so far; a
    ''' duplicate target guid, for example, throws in Dictionary.Add.
    ''' </summary>
    Private Sub LoadConfigFile()
        Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        path += "\Telratro\JustScan"
        mScanTargetConfigDict.Clear()
        mOrientationList.Clear()

        Dim config_path As String = path + "\config.xml"

        Try

            Using reader As XmlReader = XmlReader.Create(config_path)
                While (reader.Read())
                    ' Only detect start elements.
                    If reader.IsStartElement() Then
                        ' Get element name and switch on it.
                        If reader.Name = "Global" Then
                            Console.WriteLine("Start <Global> element.")
                        ElseIf reader.Name = "ScanSettings" Then


                            Dim color_mode As Integer = CType(reader("color_mode"), Integer)

                            ' Colour modes outside 1–3 fall back to 1.
                            If color_mode < 1 Or color_mode > 3 Then
                                color_mode = 1 ''Farbe
                            End If

                            mGlobalSceyeConfig.color_mode = color_mode
                            mGlobalSceyeConfig.dpi = CType(reader("dpi"), Integer)
                            mGlobalSceyeConfig.autoscan_mode = CType(reader("autoscan_mode"), Integer)
                            mGlobalSceyeConfig.autocrop_mode = CType(reader("autocrop_mode"), Integer)
                            mGlobalSceyeConfig.whitebalance_mode = CType(reader("whitebalance"), Integer)
                            mGlobalSceyeConfig.fast_mode = CType(reader("fast_mode"), Integer)

                            Dim tmp As Integer = -1
                            Dim led As Integer = -1
                            ' Optional attributes are parsed with TryParse; a missing or
                            ' non-numeric value gets the default in its Else branch (marker 1,
                            ' autoscan_corner 3, the others 0).
                            If Integer.TryParse(reader("led"), tmp) Then
                                led = tmp
                                mGlobalSceyeConfig.led = led
                            Else
                                mGlobalSceyeConfig.led = 0
                            End If

                            Dim tmp2 As Integer = -1
                            Dim laser As Integer = -1
                            If Integer.TryParse(reader("laser"), tmp2) Then
                                laser = tmp2
                                mGlobalSceyeConfig.laser = laser
                            Else
                                mGlobalSceyeConfig.laser = 0
                            End If

                            Dim tmp3 As Integer = -1
                            Dim flash As Integer = -1
                            If Integer.TryParse(reader("flash"), tmp3) Then
                                flash = tmp3
                                mGlobalSceyeConfig.flash = flash
                            Else
                                mGlobalSceyeConfig.flash = 0
                            End If

                            Dim tmp6 As Integer = -1
                            Dim sound As Integer = -1
                            If Integer.TryParse(reader("sound"), tmp6) Then
                                sound = tmp6
                                mGlobalSceyeConfig.sound = sound
                            Else
                                mGlobalSceyeConfig.sound = 0
                            End If

                            Dim tmp7 As Integer = -1
                            Dim marker As Integer = -1
                            If Integer.TryParse(reader("marker"), tmp7) Then
                                marker = tmp7
                                mGlobalSceyeConfig.marker = marker
                            Else
                                mGlobalSceyeConfig.marker = 1
                            End If

                            Dim tmp5 As Integer = -1
                            Dim corner As Integer = -1
                            If Integer.TryParse(reader("autoscan_corner"), tmp5) Then
                                corner = tmp5
                                mGlobalSceyeConfig.autoscan_corner = corner
                            Else
                                mGlobalSceyeConfig.autoscan_corner = 3
                            End If

                            Dim tmp4 As Integer = -1
                            Dim filter As Integer = -1
                            If Integer.TryParse(reader("filter"), tmp4) Then
                                filter = tmp4
                                mGlobalSceyeConfig.filter = filter
                            Else
                                mGlobalSceyeConfig.filter = 0
                            End If

                            Dim tmp8 As Integer = -1
                            Dim orientation As Integer = -1
                            If Integer.TryParse(reader("orientation"), tmp8) Then
                                orientation = tmp8
                                mGlobalSceyeConfig.orientation_index = orientation
                            Else
                                mGlobalSceyeConfig.orientation_index = 0
                            End If
                        ElseIf reader.Name = "ScanSettingsAdv" Then
                            mGlobalSceyeConfig.safe_autoscan = CType(reader("safe_autoscan"), Integer)
                            mGlobalSceyeConfig.auto_save = CType(reader("auto_save"), Integer)
                            mGlobalSceyeConfig.auto_save_time = CType(reader("auto_save_time"), Integer)
                        ElseIf reader.Name = "colormode" Then
                            ' Text-valued elements: ReadValue moves to the next node and returns
                            ' its trimmed text.
                            mGlobalSceyeConfig.editable_color_mode = CType(ReadValue(reader), Integer)
                        ElseIf reader.Name = "led" Then
                            mGlobalSceyeConfig.editable_led = CType(ReadValue(reader), Integer)
                        ElseIf reader.Name = "laser" Then
                            mGlobalSceyeConfig.editable_laser = CType(ReadValue(reader), Integer)
                        ElseIf reader.Name = "flash" Then
                            mGlobalSceyeConfig.editable_flash = CType(ReadValue(reader), Integer)
                        ElseIf reader.Name = "autoscan" Then

                            mGlobalSceyeConfig.editable_autoscan_mode = CType(ReadValue(reader), Integer)
                        ElseIf reader.Name = "autocrop" Then
                            mGlobalSceyeConfig.editable_autocrop_mode = CType(ReadValue(reader), Integer)
                        ElseIf reader.Name = "dpi" Then
                            mGlobalSceyeConfig.editable_dpi = CType(ReadValue(reader), Integer)
                        ElseIf reader.Name = "sound" Then
                            mGlobalSceyeConfig.editable_sound = CType(ReadValue(reader), Integer)
                        ElseIf reader.Name = "resizable" Then
                            mGlobalSceyeConfig.editable_resize = CType(ReadValue(reader), Integer)
                        ElseIf reader.Name = "autominimize" Then
                            mGlobalSceyeConfig.special_autominimize = CType(ReadValue(reader), Integer)
                        ElseIf reader.Name = "whitebalance" Then
                            mGlobalSceyeConfig.editable_whitebalance = CType(ReadValue(reader), Integer)
                        ElseIf reader.Name = "orientation" Then
                            mGlobalSceyeConfig.editable_orientation = CType(ReadValue(reader), Integer)
                        ElseIf reader.Name = "Target" Then
                            Dim target As clsScanTargetConfig = New clsScanTargetConfig
                            target.scan_path = reader("path")
                            target.name = reader("name")
                            target.guid = reader("guid")
                            target.filetype = reader("filetype")

                            ' Missing or non-numeric target attributes default to quality 7,
                            ' autoscan 0, spacetarget 0, folderbutton 1 and autoname 1.
                            Dim tmp As Integer = -1
                            Dim quality As Integer = -1
                            If Integer.TryParse(reader("quality"), tmp) Then
                                quality = tmp
                                target.quality = quality
                            Else
                                target.quality = 7 ''hight
                            End If

                            Dim tmp2 As Integer = -1
                            Dim autoscan As Integer = -1
                            If Integer.TryParse(reader("autoscan"), tmp2) Then
                                autoscan = tmp2
                                target.autoscan = autoscan
                            Else
                                target.autoscan = 0 ''false
                            End If

                            Dim tmp4 As Integer = -1
                            Dim spacetarget As Integer = -1
                            If Integer.TryParse(reader("spacetarget"), tmp4) Then
                                spacetarget = tmp4
                                target.spacetarget = spacetarget
                            Else
                                target.spacetarget = 0
                            End If

                            Dim tmp3 As Integer = -1
                            Dim folderbutton As Integer = -1
                            If Integer.TryParse(reader("folderbutton"), tmp3) Then
                                folderbutton = tmp3
                                target.folderbutton = folderbutton
                            Else
                                target.folderbutton = 1 ''true
                            End If

                            Dim tmp6 As Integer = -1
                            Dim autoname As Integer = -1
                            If Integer.TryParse(reader("autoname"), tmp6) Then
                                autoname = tmp6
                                target.autoname = autoname
                            Else
                                target.autoname = 1 ''true
                            End If
                            mScanTargetConfigDict.Add(reader("guid"), target)
                        ElseIf reader.Name = "Orientation" Then
                            Dim orientation As clsOrientation = New clsOrientation

                            Dim tmp2 As Integer = -1
                            Dim index As Integer = -1
                            If Integer.TryParse(reader("index"), tmp2) Then
                                index = tmp2
                                orientation.index = index
                            Else
                                orientation.index = 0
                            End If

                            Dim tmp4 As Integer = -1
                            Dim window_width As Integer = -1
                            If Integer.TryParse(reader("window_width"), tmp4) Then
                                window_width = tmp4
                                orientation.window_width = window_width
                            Else
                                ' A width or height of -1 makes SetOrientation use its built-in
                                ' sizes.
                                orientation.window_width = -1
                            End If

                            Dim tmp3 As Integer = -1
                            Dim window_height As Integer = -1
                            If Integer.TryParse(reader("window_height"), tmp3) Then
                                window_height = tmp3
                                orientation.window_height = window_height
                            Else
                                orientation.window_height = -1
                            End If

                            mOrientationList.Add(orientation)
                        ElseIf reader.Name = "MultiPageMode" Then
                            Dim tmp2 As Integer = -1
                            Dim mpm As Integer = -1
                            If Integer.TryParse(ReadValue(reader), tmp2) Then
                                mpm = tmp2
                                mGlobalSceyeConfig.multipage_mode = mpm
                            Else
                                mGlobalSceyeConfig.multipage_mode = 0
                            End If
                        ElseIf reader.Name = "Language" Then
                            Dim l As String = ReadValue(reader)
                            mGlobalSceyeConfig.language = l
                        End If
                    End If
                End While
            End Using

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick an XML file that becomes the new config.xml. An existing config is first
    ''' copied to a backup named with a new GUID and then replaced; the settings are then reloaded
    ''' and reapplied. Returns False only when the dialog is cancelled, which Load treats as a
    ''' reason to exit.
    ''' </summary>
    Private Function ReloadConfig() As Boolean
        OpenFileDialogConfig.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        OpenFileDialogConfig.FileName = ""
        OpenFileDialogConfig.Filter = "Konfugurations Datei|*.xml"
        Dim res As DialogResult = OpenFileDialogConfig.ShowDialog
        If res = DialogResult.OK Then
            Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            path += "\Telratro\JustScan"
            Dim config_path As String = path + "\config.xml"
            If File.Exists(config_path) Then
                Dim guid As String = System.Guid.NewGuid().ToString()
                Dim backup_path As String = path + "/config_" + guid + ".xml"
                File.Copy(config_path, backup_path)
                File.Delete(config_path)
                File.Copy(OpenFileDialogConfig.FileName, config_path)

            Else
                File.Copy(OpenFileDialogConfig.FileName, config_path)
            End If
            LoadConfigFile()
            PerformSettings()
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the target button list, one control per target plus a trailing dummy, then sizes
    ''' the layout. The target row gets 80 px per list row, and the window grows from m_start_size
    ''' by 200 plus 50 per row, then is centred in the working area. With 3 rows, the row is 240 px
    ''' and the window is 350 px taller than the start height.
    ''' </summary>
    Private Sub AddScanTargets(ByRef targets As Dictionary(Of String, clsScanTargetConfig))

        SaveTargetControlList1.SetEventObject(mSaveTargetEvent)
        SaveTargetControlList1.ClearLayout()
        For Each target As clsScanTargetConfig In targets.Values
            SaveTargetControlList1.AddSaveTarget(target.name, target.scan_path, target.guid, target.filetype, target.folderbutton <> 0, mLng.GetText("TextScanTo", "Scan to"))
        Next

        SaveTargetControlList1.AddDummy()

        Dim row_count As Integer = -1

        If SaveTargetControlList1.GetRowCount = 0 Then
            row_count = 0
        Else
            row_count = SaveTargetControlList1.GetRowCount * 80
        End If

        TLP_MAIN.RowStyles(1).Height = row_count

        Me.Height = m_start_size.Height + (200 + (50 * SaveTargetControlList1.GetRowCount))
        ' Integer division centres the window: a 1080-px working area and a 700-px form give Top =
        ' 540 − 350 = 190.
        Me.Top = (My.Computer.Screen.WorkingArea.Height \ 2) - (Me.Height \ 2)
        Me.Left = (My.Computer.Screen.WorkingArea.Width \ 2) - (Me.Width \ 2)
    End Sub

    ''' <summary>
    ''' Returns the first orientation with that index, or Nothing.
    ''' </summary>
    Private Function GetOrientationFromIndex(ByVal index As Integer) As clsOrientation
        For Each o As clsOrientation In mOrientationList
            If o.index = index Then
                Return o
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Applies the loaded configuration. Language and orientation come first, because orientation
    ''' fixes m_start_size, which the target list and the width build on; then panel visibility,
    ''' resizability and the multipage column follow. It then chooses the autoscan and Space
    ''' targets, prepares the Desktop scan folder when needed, and writes detection, colour, white
    ''' balance, laser, LED, flash, sound and marker settings to the camera and the panel.
    ''' </summary>
    Private Sub PerformSettings()
        mLng.LoadLanguage(mGlobalSceyeConfig.language)
        MainControl1.translate(mLng)

        SetOrientation(mGlobalSceyeConfig.orientation_index)
        SaveTargetControlList1.ClearLayout()
        AddScanTargets(mScanTargetConfigDict)


        ' When the panel reports no controls, its column collapses to zero width.
        If MainControl1.AddControls(mGlobalSceyeConfig) Then

        Else
            TLP_MAIN.ColumnStyles(1).Width = 0
        End If

        If mGlobalSceyeConfig.editable_resize = 1 Then
            Me.Resizable = True
        Else
            Me.Resizable = False
        End If

        ' Multipage mode 1 shows the 102-px thumbnail column and widens the window by the same
        ' amount. Mode 0 hides the column, and any other value leaves it as it was.
        Select Case mGlobalSceyeConfig.multipage_mode
            Case 0
                TLP_MAIN.ColumnStyles(0).Width = 0
            Case 1
                TLP_MAIN.ColumnStyles(0).Width = 102
                Me.Width = m_start_size.Width + 102
                CreateImageListView()
        End Select

        ''init auto save
        mAutoScanTargetGuid = ""
        ' The last target with autoscan 1 wins, because the loop does not stop at a match; with
        ' none, the first target the dictionary enumerates is used.
        If mScanTargetConfigDict.Count > 0 Then
            For Each target As clsScanTargetConfig In mScanTargetConfigDict.Values
                If target.autoscan = 1 Then
                    mAutoScanTargetGuid = target.guid
                End If
            Next
            If mAutoScanTargetGuid.Trim.Length = 0 Then
                For Each target As clsScanTargetConfig In mScanTargetConfigDict.Values
                    mAutoScanTargetGuid = target.guid
                    Exit For
                Next
            End If
        End If

        ' Same rule for the Space target, using spacetarget.
        mSpaceScanTargetGuid = ""
        If mScanTargetConfigDict.Count > 0 Then
            For Each target As clsScanTargetConfig In mScanTargetConfigDict.Values
                If target.spacetarget = 1 Then
                    mSpaceScanTargetGuid = target.guid
                End If
            Next
            If mSpaceScanTargetGuid.Trim.Length = 0 Then
                For Each target As clsScanTargetConfig In mScanTargetConfigDict.Values
                    mSpaceScanTargetGuid = target.guid
                    Exit For
                Next
            End If
        End If

        ' A target using the special Desktop scan path checked here makes that Desktop folder and
        ' a config subfolder get created. The two default config files are copied there from
        ' application data if missing, and copy errors are ignored.
        Dim autoscan As Boolean = False
        For Each target As clsScanTargetConfig In mScanTargetConfigDict.Values
            If target.scan_path = "%sceye_scan" Then
                autoscan = True
                Exit For
            End If
        Next

        If autoscan = True Then
            Dim strDesktopScanPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\sceye_scan"
            If Not Directory.Exists(strDesktopScanPath) Then
                Directory.CreateDirectory(strDesktopScanPath)
            End If

            Dim config_path As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\sceye_scan\config"
            If Not Directory.Exists(config_path) Then
                Directory.CreateDirectory(config_path)
            End If

            Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            path += "\Telratro\JustScan"

            Try
                If Not File.Exists(config_path + "\config_default_01.xml") Then
                    File.Copy(path + "\config_default_01.xml", config_path + "\config_default_01.xml")
                End If
                If Not File.Exists(config_path + "\config_default_02.xml") Then
                    File.Copy(path + "\config_default_02.xml", config_path + "\config_default_02.xml")
                End If
            Catch ex As Exception

            End Try


        End If

        ' Both blocks call SetAutoDetection, and the auto-crop block runs last, so the camera ends
        ' with 2 when autocrop_mode is 1 and 0 otherwise. autoscan_mode decides only
        ' mAutoScanEnabled and the panel state.
        If mGlobalSceyeConfig.autoscan_mode = 1 Then
            mAutoScanEnabled = True
            CamControl.SetAutoDetection(2)
            MainControl1.SetAutoScanStatus(True)
        Else
            mAutoScanEnabled = False
            CamControl.SetAutoDetection(0)
            MainControl1.SetAutoScanStatus(False)
        End If

        If mGlobalSceyeConfig.autocrop_mode = 1 Then
            CamControl.SetAutoDetection(2)
            MainControl1.SetAutoCropStatus(True)
        Else
            CamControl.SetAutoDetection(0)
            MainControl1.SetAutoCropStatus(False)
        End If


        CamControl.SetColorMode(mGlobalSceyeConfig.color_mode)
        MainControl1.SetColorMode(mGlobalSceyeConfig.color_mode)

        MainControl1.SetDpi(mGlobalSceyeConfig.dpi)
        MainControl1.SetWhiteBalance(mGlobalSceyeConfig.whitebalance_mode)
        SetAutoWhiteBalance()

        ' The raw configuration value is sent first, then 1 or 0 depending on whether it equals 1;
        ' the LED below follows the same pattern.
        CamControl.LaserSwitch(mGlobalSceyeConfig.laser)
        If mGlobalSceyeConfig.laser = 1 Then
            MainControl1.SetLaserStatus(True)
            CamControl.LaserSwitch(1)
        Else
            MainControl1.SetLaserStatus(False)
            CamControl.LaserSwitch(0)
        End If

        CamControl.LEDSwitch(mGlobalSceyeConfig.led)
        If mGlobalSceyeConfig.led = 1 Then
            MainControl1.SetLedStatus(True)
            CamControl.LEDSwitch(1)
        Else
            MainControl1.SetLedStatus(False)
            CamControl.LEDSwitch(0)
        End If


        ' Flash is written inverted to feature 501, as in HandleFlash.
        If mGlobalSceyeConfig.flash = 1 Then
            CamControl.SetSpecialFeatures(501, 0)
            MainControl1.SetFlash(True)
        Else
            CamControl.SetSpecialFeatures(501, 1)
            MainControl1.SetFlash(False)
        End If

        If mGlobalSceyeConfig.sound = 1 Then
            CamControl.SetSpecialFeatures(11, 1) '' Enable sound
            MainControl1.SetSound(True)
        Else
            CamControl.SetSpecialFeatures(11, 0) '' Disable sound
            MainControl1.SetSound(False)
        End If

        If mGlobalSceyeConfig.marker = 1 Then
            CamControl.SetSpecialFeatures(5000, 1) '' show marker
        Else
            CamControl.SetSpecialFeatures(5000, 0) '' Disable marker
        End If

        ''autominimize

        If mGlobalSceyeConfig.special_autominimize = 1 Then
            ' Auto-minimize turns on the TimerSceyeState poll and keeps the window on top.
            Me.TimerSceyeState.Enabled = True
            Me.TopMost = True
        Else
            Me.TimerSceyeState.Enabled = False
            Me.TopMost = False
        End If


    End Sub


    ''' <summary>
    ''' Pads the serial number to 8 digits and returns True when its third and fourth characters are
    ''' "70"; serial 1702345 becomes 01702345 and qualifies. A serial of -1 returns False.
    ''' </summary>
    Private Function GetA3State() As Boolean
        If Not Me.CamControl Is Nothing Then
            If Not CamControl.GetSerialNum = -1 Then
                Dim serial As String = CamControl.GetSerialNum.ToString.PadLeft(8, "0"c)
                If serial.Substring(2, 2) = "70" Then
                    Return True
                End If
            End If
        End If

        Return False
    End Function


    ''' <summary>
    ''' Sets the window size for an orientation and records the choice; index 2 is sent to the
    ''' camera as 0. Explicit window_width and window_height from the config win; otherwise the size
    ''' depends on orRet and on GetA3State, which swaps which orientations get the wide 910 × 672
    ''' size. The size becomes m_start_size. update_cam False, used on resize, skips the camera
    ''' write, but the 300 ms pause still runs. An index with no configured orientation changes only
    ''' orientation_index.
    ''' </summary>
    Private Sub SetOrientation(ByRef index As Integer, Optional ByVal update_cam As Boolean = True)
        Dim orRet As Integer = -1

        Dim serial As String = If(CamControl.GetSerialNum > 0, CamControl.GetSerialNum.ToString.PadLeft(8, "0"c), "")

        ' Without a serial number (padded to 8 digits) the size is the fixed default. The camera
        ' is not updated and orientation_index is not stored.
        If serial.Trim.Length < 8 Then

            ' A positive serial padded to 8 digits always has at least 8 characters, so this
            ' branch runs exactly when GetSerialNum returns 0 or less.
            Me.Size = New Size(918, 681)
            Me.m_start_size = Me.Size
            Me.MainControl1.SetOrientation(index)
            Return
        End If

        mGlobalSceyeConfig.orientation_index = index


        Dim target_orientation As clsOrientation = GetOrientationFromIndex(index)
        If target_orientation Is Nothing Then
            Return
        End If

        If target_orientation.index = 2 Then
            orRet = 0
        Else
            orRet = target_orientation.index
        End If

        If update_cam Then
            CamControl.SetSpecialFeatures(300, orRet) ''center orientation
        End If

        System.Threading.Thread.Sleep(300)

        If target_orientation.window_width = -1 Or target_orientation.window_height = -1 Then

            If GetA3State() Then
                Select Case orRet
                    Case 0 ''links
                        Me.Size = New Size(910, 672)
                    Case 1 ''center
                        Me.Size = New Size(633, 691)
                    Case 2
                    Case 3 ''rechts
                        Me.Size = New Size(633, 691)
                End Select

            Else
                Select Case orRet
                    Case 0 ''links
                        Me.Size = New Size(633, 691)
                    Case 1 ''center
                        ''16:9 Bildschirm
                        Me.Size = New Size(910, 672)
                    Case 2
                    Case 3 ''rechts
                        Me.Size = New Size(910, 672)
                End Select
            End If

        Else
            Me.Size = New Size(target_orientation.window_width, target_orientation.window_height)
        End If


        Me.m_start_size = Me.Size
        Me.MainControl1.SetOrientation(index)
    End Sub

    ''' <summary>
    ''' Advances the reader one node and returns that node's trimmed value, which is the element's
    ''' text when the element has content; returns an empty string at the end of input.
    ''' </summary>
    Private Function ReadValue(ByRef reader As XmlReader) As String
        If reader.Read Then
            Return reader.Value.Trim
        End If
        Return ""
    End Function

End Class
