Imports System.IO
Imports Microsoft.Win32

''' <summary>Timing groups of the TWAIN transfer (TC_Groups IDs of clsTimingRegistryManager).</summary>
Public Enum TimingActionValues
    PICKUP_GET_DATA_FROM_SCEYE = 200
    TWAIN_TRANSFER_EXPORT_DOCS_SYNC = 201
    TWAIN_TRANSFER_PREPARE_FILES = 202
End Enum

''' <summary>Text set of the language files for a camera type (ClsLanguage.SetProgData).</summary>
Public Enum CfgTranslateText
    BASIC = 0
    BYPASS = 1
End Enum

''' <summary>Scan resolutions; the value is the DPI.</summary>
Public Enum ScanDPI
    Scan_100 = 100
    Scan_150 = 150
    Scan_200 = 200
    Scan_300 = 300
    Scan_400 = 400
End Enum

''' <summary>
''' Camera feature codes of SetSpecialFeatures used by name. The sources give no number for these
''' two, so the codes are chosen here (beside 505, the boost level of the options).
''' </summary>
Public Enum SpecialFeatures
    ''' <summary>Light boost on (1) / off (0).</summary>
    Boost = 506
    ''' <summary>Runs the white calibration.</summary>
    WhiteCalibration = 16
End Enum

''' <summary>Result of a dialog's FormCloseRequest: above 0 is OK.</summary>
Public Enum Result
    Cancel = 0
    Ok = 1
End Enum

''' <summary>
''' Helpers shared by the forms: licence files, barcode results, file names, images.
''' Licence files are DeviceLic_&lt;serial&gt;.dat in %APPDATA%\TorriMex (the copy the program uses)
''' and in %PROGRAMDATA%\TorriMex (the copy all users of the machine share). Their content is the
''' XML of a *.sceye_license file: /TorriMex/SerialNumber, AutoscanLicense, PdfPlusLicense,
''' LensCorrectionData. Nothing here grants a licence: the keys read from a file still go through
''' VerifyULic / License_Query of the toolbox.
''' </summary>
Public Module modGlobalFunctions

    Private Function LocalLicenseFolder() As String
        Return Environment.GetEnvironmentVariable("APPDATA") & "\TorriMex"
    End Function

    Private Function SharedLicenseFolder() As String
        Return Environment.GetEnvironmentVariable("PROGRAMDATA") & "\TorriMex"
    End Function

    Private Function LicenseFileName(ByVal iSn As Integer) As String
        Return "DeviceLic_" & iSn & ".dat"
    End Function

    ''' <summary>Copies the shared licence files that the user has not got yet; True if any was copied.</summary>
    Public Function CopyAllLicFilesFromProgramData() As Boolean
        Dim bCopied As Boolean = False
        Try
            If Not Directory.Exists(SharedLicenseFolder()) Then Return False
            Directory.CreateDirectory(LocalLicenseFolder())
            For Each strFile As String In Directory.GetFiles(SharedLicenseFolder(), "DeviceLic_*.dat")
                Dim strTarget As String = LocalLicenseFolder() & "\" & Path.GetFileName(strFile)
                If Not File.Exists(strTarget) Then
                    File.Copy(strFile, strTarget)
                    bCopied = True
                End If
            Next
        Catch ex As Exception
            Form1.gLog.Warn("CopyAllLicFilesFromProgramData", ex)
        End Try
        Return bCopied
    End Function

    ''' <summary>Shares the user's licence files with all users of the machine (overwriting older copies).</summary>
    Public Sub CopyAllLicFilesToProgramData()
        Try
            If Not Directory.Exists(LocalLicenseFolder()) Then Return
            Directory.CreateDirectory(SharedLicenseFolder())
            For Each strFile As String In Directory.GetFiles(LocalLicenseFolder(), "DeviceLic_*.dat")
                File.Copy(strFile, SharedLicenseFolder() & "\" & Path.GetFileName(strFile), True)
            Next
        Catch ex As Exception
            Form1.gLog.Warn("CopyAllLicFilesToProgramData", ex)
        End Try
    End Sub

    Public Function Globals_CheckLocalLicenseFile(ByVal iSn As Integer) As Boolean
        Return File.Exists(LocalLicenseFolder() & "\" & LicenseFileName(iSn))
    End Function

    ''' <summary>Copies the camera's licence file from the global licence folder; True if it was there and copied.</summary>
    Public Function Globals_CopyRemoteLicenseFileToLocal(ByVal iSn As Integer, ByVal strFolder As String) As Boolean
        Try
            Dim strSource As String = strFolder.TrimEnd("\"c, "/"c) & "\" & LicenseFileName(iSn)
            If Not File.Exists(strSource) Then Return False
            Directory.CreateDirectory(LocalLicenseFolder())
            File.Copy(strSource, LocalLicenseFolder() & "\" & LicenseFileName(iSn), True)
            Return True
        Catch ex As Exception
            Form1.gLog.Warn("Globals_CopyRemoteLicenseFileToLocal", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the camera's local licence file: the licence keys go to the caller, the lens
    ''' correction image to %ALLUSERSPROFILE%\Telratro\LensCorrection\&lt;serial&gt;.png. False when the
    ''' file is missing, unreadable or made out for another serial number.
    ''' </summary>
    Public Function Globals_ImportLicenseFile(ByVal iSn As Integer, ByRef strAutoscanLic As String, ByRef strPdfPlusLic As String) As Boolean
        strAutoscanLic = ""
        strPdfPlusLic = ""
        Try
            Dim strFile As String = LocalLicenseFolder() & "\" & LicenseFileName(iSn)
            If Not File.Exists(strFile) Then Return False
            Dim doc As New System.Xml.XmlDocument With {.XmlResolver = Nothing}
            doc.Load(strFile)
            Dim root As System.Xml.XmlNode = doc.SelectSingleNode("/TorriMex")
            If root Is Nothing Then Return False
            Dim nodeSn = root.SelectSingleNode("SerialNumber")
            If nodeSn Is Nothing OrElse nodeSn.InnerText.Trim() <> CStr(iSn) Then Return False
            Dim node = root.SelectSingleNode("AutoscanLicense")
            If node IsNot Nothing Then strAutoscanLic = node.InnerText.Trim()
            node = root.SelectSingleNode("PdfPlusLicense")
            If node IsNot Nothing Then strPdfPlusLic = node.InnerText.Trim()
            node = root.SelectSingleNode("LensCorrectionData")
            If node IsNot Nothing AndAlso node.InnerText.Trim().Length > 0 Then
                Dim strFolder As String = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Telratro\LensCorrection"
                Directory.CreateDirectory(strFolder)
                File.WriteAllBytes(strFolder & "\" & iSn & ".png", Convert.FromBase64String(node.InnerText.Trim()))
            End If
            Return True
        Catch ex As Exception
            Form1.gLog.Warn("Globals_ImportLicenseFile", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The text of the first barcode in the camera's JSON result: the first string found under a
    ''' property named Text, Value, Data, Content, Barcode or Code (depth first), or the first
    ''' string of a plain array. "" when there is none or the text is no JSON.
    ''' </summary>
    Public Function ParseJsonDataAndGetFirstBarcode(ByVal strJson As String) As String
        Try
            Return FindBarcodeText(Newtonsoft.Json.Linq.JToken.Parse(strJson))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Function FindBarcodeText(ByVal token As Newtonsoft.Json.Linq.JToken) As String
        Dim names As String() = {"text", "value", "data", "content", "barcode", "code"}
        Select Case token.Type
            Case Newtonsoft.Json.Linq.JTokenType.Object
                For Each p As Newtonsoft.Json.Linq.JProperty In CType(token, Newtonsoft.Json.Linq.JObject).Properties()
                    If p.Value.Type = Newtonsoft.Json.Linq.JTokenType.String AndAlso Array.IndexOf(names, p.Name.ToLowerInvariant()) >= 0 Then Return CStr(p.Value)
                Next
                For Each p As Newtonsoft.Json.Linq.JProperty In CType(token, Newtonsoft.Json.Linq.JObject).Properties()
                    Dim s As String = FindBarcodeText(p.Value)
                    If s.Length > 0 Then Return s
                Next
            Case Newtonsoft.Json.Linq.JTokenType.Array
                For Each t As Newtonsoft.Json.Linq.JToken In token
                    If t.Type = Newtonsoft.Json.Linq.JTokenType.String Then Return CStr(t)
                    Dim s As String = FindBarcodeText(t)
                    If s.Length > 0 Then Return s
                Next
        End Select
        Return ""
    End Function

    ''' <summary>Moves a file to the recycle bin (trash); errors are shown over the owner window.</summary>
    Public Sub DeleteFileToRecycleBin(ByVal owner As IWin32Window, ByVal strPath As String)
        Try
            My.Computer.FileSystem.DeleteFile(strPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
        Catch ex As Exception
            MessageBox.Show(owner, ex.Message, "Delete", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>The image scaled to fit w x h, keeping its aspect ratio, centred on a transparent canvas.</summary>
    Public Function ScaleImage(ByVal aImage As Image, ByVal iWidth As Integer, ByVal iHeight As Integer) As Image
        Dim fScale As Double = Math.Min(iWidth / aImage.Width, iHeight / aImage.Height)
        Dim w As Integer = Math.Max(1, CInt(aImage.Width * fScale))
        Dim h As Integer = Math.Max(1, CInt(aImage.Height * fScale))
        Dim bmp As New Bitmap(iWidth, iHeight, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(aImage, (iWidth - w) \ 2, (iHeight - h) \ 2, w, h)
        End Using
        Return bmp
    End Function

    ''' <summary>Timestamp for file names ($(timestamp)): yyyyMMdd_HHmmss.</summary>
    Public Function GetTimestamp() As String
        Return DateTime.Now.ToString("yyyyMMdd_HHmmss")
    End Function

    ''' <summary>The barcode configuration that the barcode configuration program (009) saves: %APPDATA%\Telratro\BarcodeConfiguration\Config.txt.</summary>
    Public Function GetConfigurationPath() As String
        Return Environment.GetEnvironmentVariable("APPDATA") & "\Telratro\BarcodeConfiguration\Config.txt"
    End Function

    ''' <summary>
    ''' Starts the timing monitor (TimingViewer.exe beside the program) when timing collection is
    ''' switched on (sceye_monitor TC_Enabled = 1) but the monitor's heartbeat is older than 10 s.
    ''' </summary>
    Public Sub StartSceyeMonitorIfNotRunning()
        Try
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor", False)
                If key Is Nothing OrElse CStr(key.GetValue("TC_Enabled", "0")) <> "1" Then Return
                Dim lHeartbeat As Long = 0
                Long.TryParse(CStr(key.GetValue("TC_Heartbeat", "0")), lHeartbeat)
                If (DateTime.Now.Ticks - lHeartbeat) \ 10000 <= 10000 Then Return
            End Using
            Dim strExe As String = Path.Combine(My.Application.Info.DirectoryPath, "TimingViewer.exe")
            If File.Exists(strExe) Then Process.Start(strExe)
        Catch ex As Exception
            Form1.gLog.Warn("StartSceyeMonitorIfNotRunning", ex)
        End Try
    End Sub
End Module
