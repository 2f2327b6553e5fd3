Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Management
Imports System.Net
Imports System.Windows.Forms
Imports Newtonsoft.Json

Public Class frmCheckDataOnline

    Public Event ReloadLensCorrectionFile()
    Public Event AddUlicToLicFile(ByVal strUlic As String, ByVal iType As Integer, ByVal strSerialNumber As String, ByRef ret As Integer)

    Public Event LicenseChecked(ByVal strSerialNumber As String, ByVal iCheckState As Integer)
    Public Event RefImageChecked(ByVal strSerialNumber As String, ByVal iCheckState As Integer)

    ''' <summary>
    ''' Serial number of the device being checked, -1 until SetSn is called. It is used in the image
    ''' URLs, the local image paths and the DBCheck_ setting key. SetDBCheckInSettings stops early
    ''' only for 0, not for -1.
    ''' </summary>
    Private mSn As Integer = -1

    ''' <summary>
    ''' Set by DownloadLensCorrection to "&lt;serial&gt;.png_temp.png" before the async download
    ''' starts. client_DownloadCompleted then reads the same path to validate, move or delete the
    ''' file.
    ''' </summary>
    Private m_LensCorrection_tmp_filepath As String = ""

    Private m_clsLanguage As Telratro.ClsLanguage
    ''' <summary>
    ''' Replaced by the instance handed to SetObjects.
    ''' </summary>
    Private mXmlRpc As New XmlRpcNet.XmlRpcNet
    ''' <summary>
    ''' Milliseconds passed to each GetLicence call.
    ''' </summary>
    Private m_XmlRpcTimeout As Integer = 5000

    Private m_ToolboxHelper As ToolboxHelper

    ''' <summary>
    ''' Licence strings cached by CheckLicenceOnline while the matching row is in state 0.
    ''' DownloadLicences passes them on through AddUlicToLicFile.
    ''' </summary>
    Private mStrAutoScanLicence As String = ""
    Private mStrPDFPLUSLicence As String = ""

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Seeds exactly three rows because every other method addresses rows by index: 0 is the
        ' Autoscan licence, 1 is the PDFplus licence and 2 is the calibration image. Their texts
        ' are overwritten later. The third column holds the row state as text: 0 empty, 1
        ' available to download, 2 activated.
        Dim order4 As ListViewItem = Me.ListView1.Items.Add("Kalibrierungsdaten")
        Call order4.SubItems.Add("Verfügbar")
        Call order4.SubItems.Add("0")

        Dim order As ListViewItem = Me.ListView1.Items.Add("PDFplus")
        Call order.SubItems.Add("Verfügbar")
        Call order.SubItems.Add("0")

        Dim ordera As ListViewItem = Me.ListView1.Items.Add("PDFplus")
        Call ordera.SubItems.Add("Verfügbar")
        Call ordera.SubItems.Add("0")

    End Sub


    ''' <summary>
    ''' Blanks every row back to state "0", so results from a previous serial don't carry over. The
    ''' "0" keeps GetListViewState's integer conversion valid.
    ''' </summary>
    Private Sub ClearListViewItems()
        Dim listViewItem As ListViewItem
        For Each listViewItem In ListView1.Items
            listViewItem.Text = ""
            listViewItem.SubItems(1).Text = ""
            listViewItem.SubItems(2).Text = "0"
        Next
    End Sub

    ''' <summary>
    ''' Probes a URL and maps the outcome to 1 (reachable), -1 (HTTP 404) or -2 (any other
    ''' WebException). For example, a 500 reply or a timeout gives -2. WebRequest.Create sits
    ''' outside the Try, so an exception from it, or any exception other than WebException, reaches
    ''' the caller.
    ''' </summary>
    Private Function CheckAddress(ByVal URL As String) As Integer
        Dim myWebRequest As WebRequest = WebRequest.Create(URL)
        Dim myWebResponse As WebResponse = Nothing
        Try
            ' Blocks the UI thread for at most five seconds, since GetResponse is synchronous.
            myWebRequest.Timeout = 5000
            myWebResponse = myWebRequest.GetResponse()
        Catch e As WebException
            Dim strMessage As String = e.Message
            Dim myHttpWebResponse As HttpWebResponse = e.Response
            If Not myHttpWebResponse Is Nothing Then
                If (e.Status = WebExceptionStatus.ProtocolError And Not e.Response Is Nothing) Then
                    myHttpWebResponse = e.Response
                    If (myHttpWebResponse.StatusCode = HttpStatusCode.NotFound) Then
                        ' The page is not found.
                        myHttpWebResponse.Close()
                        Return -1
                    End If
                End If
                myHttpWebResponse.Close()
            End If
            Return -2
        End Try
        ' The success response is closed so the connection is released; only reachability is
        ' needed.
        If (Not myWebResponse Is Nothing) Then myWebResponse.Close()
        Return 1
    End Function

    ''' <summary>
    ''' Must run before any check or download, because the language and toolbox objects are used
    ''' without null checks.
    ''' </summary>
    Public Sub SetObjects(ByRef _clsLanguage As Telratro.ClsLanguage, ByRef _xmlRpc As XmlRpcNet.XmlRpcNet, ByRef _ToolboxHelper As ToolboxHelper)
        m_clsLanguage = _clsLanguage
        mXmlRpc = _xmlRpc
        m_ToolboxHelper = _ToolboxHelper
    End Sub

    ''' <summary>
    ''' Switching serial clears all row states, so the next check starts from state 0 for every row.
    ''' </summary>
    Public Sub SetSn(ByVal sn As Integer)
        mSn = sn
        ClearListViewItems()
    End Sub


    ''' <summary>
    ''' Only the close button is translated; the window title stays fixed.
    ''' </summary>
    Public Sub UpdateTranslation(ByRef langObj As Telratro.ClsLanguage)
        Me.Text = "Online-Check"

        Me.ButtonClose.Text = langObj.GetText("intro_setup_online_data_close", "close")
    End Sub

    Private Sub SetListViewText(index As Integer, text1 As String, text2 As String)
        ListView1.Items(index).Text = text1
        ListView1.Items(index).SubItems(1).Text = text2
    End Sub

    Private Sub SetListViewState(index As Integer, state As Integer)
        ListView1.Items(index).SubItems(2).Text = CStr(state)
    End Sub

    Private Sub CLearListViewItem(index As Integer)
        ListView1.Items(index).Text = ""
        ListView1.Items(index).SubItems(1).Text = ""
        ListView1.Items(index).SubItems(2).Text = CStr(0)
    End Sub

    ''' <summary>
    ''' Probes for the calibration PNG of mSn and updates row 2. On success the row becomes
    ''' "available" (state 1) only if it is still 0, so an activated row (2) is not downgraded. On
    ''' 404 the row is cleared and the DBCheck setting is forced, even though no image exists. On
    ''' connection failure the row is only cleared.
    ''' </summary>
    Private Sub Check4ReferenceImage()
        Dim strURL As String = "http://www.vendor-downloads.example/NAS/LensCorrection/" & CStr(mSn) & ".png"
        Me.Cursor = Cursors.WaitCursor
        ' Lets the wait cursor paint before CheckAddress blocks the thread.
        System.Windows.Forms.Application.DoEvents()
        Dim error_ As Integer = CheckAddress(strURL)
        Me.Cursor = Cursors.Default
        Select Case error_
            Case 1
                If GetListViewState(2) <> 0 Then Return
                SetListViewText(2, m_clsLanguage.GetText("intro_setup_calibration_data", "calibration data"), m_clsLanguage.GetText("intro_setup_online_data_available", "available"))
                SetListViewState(2, 1)
            Case -1
                CLearListViewItem(2)
                MsgBox(m_clsLanguage.GetText("intro_setup_calibration_data_not_found", "There are no calibration data for this device!"), MsgBoxStyle.Information)
                SetDBCheckInSettings(True)
            Case -2
                CLearListViewItem(2)
                MsgBox(m_clsLanguage.GetText("intro_setup_calibration_data_connection_timeout", "Server could not be connected!"), MsgBoxStyle.Exclamation)
        End Select
    End Sub

    ''' <summary>
    ''' Order matters: the image probe and the licence query set the row states first. Only then can
    ''' CheckDownloadButton decide from them whether anything is downloadable.
    ''' </summary>
    Private Sub ButtonCheckOnline_Click(sender As Object, e As EventArgs) Handles ButtonCheckOnline.Click

        Call Check4ReferenceImage()

        CheckLicenceOnline()

        CheckDownloadButton()

        SetDBCheckInSettings(False)

    End Sub

    ''' <summary>
    ''' When the ASCN feature is licensed, sets DBCheck_&lt;serial&gt; to "1" if the local PNG
    ''' exists, or if the caller passes True even though it is missing. Nothing here ever resets the
    ''' setting to "0". All exceptions, including a missing toolbox object, are swallowed.
    ''' </summary>
    Private Sub SetDBCheckInSettings(Optional bSetIfImageIsMissing As Boolean = False)

        If mSn = 0 Then Return

        Try
            If CheckSceyeFeature("ASCN", CStr(mSn)) Then


                If File.Exists(System.Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Telratro\LensCorrection" & "\" & CStr(mSn) & ".png") Then
                    If m_ToolboxHelper.GetSetting("DBCheck_" & CStr(mSn), "0") <> "1" Then       ' Datei im lokalen Verzeichnis vorhanden
                        m_ToolboxHelper.SetSetting("DBCheck_" & CStr(mSn), "1")
                    End If
                Else
                    If bSetIfImageIsMissing Then
                        If m_ToolboxHelper.GetSetting("DBCheck_" & CStr(mSn), "0") <> "1" Then
                            m_ToolboxHelper.SetSetting("DBCheck_" & CStr(mSn), "1")
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Enables the download button if at least one row is in state 1. Activated rows (2) don't
    ''' count: states 2,0,1 enable it, while 2,2,2 disable it. The text comparison with 1 relies on
    ''' implicit string-to-number conversion.
    ''' </summary>
    Private Sub CheckDownloadButton()
        Dim activated_count As Integer = 0
        Dim listViewItem As ListViewItem
        For Each listViewItem In ListView1.Items
            If listViewItem.SubItems(2).Text = 1 Then
                activated_count += 1
            End If
        Next
        If activated_count > 0 Then
            Me.ButtonDownload.Enabled = True
        Else
            Me.ButtonDownload.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Progress is the truncated percentage of bytes received; for example, 512 of 2048 bytes gives
    ''' 25. When the server sends no length, TotalBytesToReceive is -1 and the method returns before
    ''' touching the bar.
    ''' </summary>
    Private Sub client_ProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        Me.ProgressBarDownload.Visible = True
        Dim bytesIn As Double = Double.Parse(e.BytesReceived.ToString())
        Dim totalBytes As Double = Double.Parse(e.TotalBytesToReceive.ToString())
        If totalBytes <= 0 Then Return
        Dim percentage As Integer = Integer.Parse(Math.Truncate(bytesIn / totalBytes * 100).ToString())
        Me.ProgressBarDownload.Value = percentage
        Me.ProgressBarDownload.Refresh()
    End Sub

    ''' <summary>
    ''' Runs when the async image download ends and finishes the flow started by
    ''' DownloadLensCorrection. It pumps messages for about one second (10 × 100 ms), then checks
    ''' that the temp file decodes as a bitmap. A valid temp file replaces the final PNG and an
    ''' undecodable one is deleted. Every error message is collected in strError and shown once. Row
    ''' 2 becomes activated (state 2) only when there is no error and the final PNG exists.
    ''' </summary>
    Private Sub client_DownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

        Dim i As Integer
        For i = 1 To 10
            System.Threading.Thread.Sleep(100)
            System.Windows.Forms.Application.DoEvents()
            Me.Refresh()
        Next i

        Dim strError As String = ""

        Me.ProgressBarDownload.Visible = False

        Dim lensCorrectionSNdirectory As String = System.Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Telratro\LensCorrection"
        Dim pdfplus_filepath As String = lensCorrectionSNdirectory & "\" & CStr(mSn) & ".png"

        Dim pdfplus_internet_filepath As String = "http://www.vendor-downloads.example/NAS/LensCorrection/" & CStr(mSn) & ".png"

        If File.Exists(m_LensCorrection_tmp_filepath) Then
            Dim bIsImageFileOK As Boolean = False
            Try
                Using pic As Bitmap = New Bitmap(New MemoryStream(File.ReadAllBytes(m_LensCorrection_tmp_filepath))) ' read as bytes: GDI+ under Mono cannot open a path with "\"
                End Using
                bIsImageFileOK = True
            Catch ex As Exception
                If ex.Message IsNot Nothing Then
                    strError = strError & " " & ex.Message & " "
                End If
            End Try

            If bIsImageFileOK Then
                Try
                    ' The old image is deleted first because File.Move fails when the destination
                    ' already exists.
                    If File.Exists(pdfplus_filepath) Then File.Delete(pdfplus_filepath)
                    File.Move(m_LensCorrection_tmp_filepath, pdfplus_filepath)
                Catch ex As Exception
                    If ex.Message IsNot Nothing Then
                        strError = strError & " " & ex.Message & " "
                    End If
                End Try
            Else
                Try
                    File.Delete(m_LensCorrection_tmp_filepath)
                Catch ex As Exception
                    If ex.Message IsNot Nothing Then
                        strError = strError & " " & ex.Message & " "
                    End If
                End Try

            End If

            ' Reference Images were downloaded correctly:
            If File.Exists(pdfplus_filepath) Then
                ' Reports status=1 to the server for this serial whenever a final PNG exists. This
                ' includes an older PNG kept after a bad download. A failed report still ends with
                ' RefImageChecked -1.
                Try
                    Dim wClient2 As New WebClient
                    wClient2.DownloadString("http://www.vendor-downloads.example/lenscorrection.php?serial=" & CStr(mSn) & "&status=1")
                    RaiseEvent RefImageChecked(CStr(mSn), 1)
                Catch ex As Exception
                    If ex.Message IsNot Nothing Then
                        strError = strError & " " & ex.Message & " "
                    End If
                    RaiseEvent RefImageChecked(CStr(mSn), -1)
                End Try
            Else
                RaiseEvent RefImageChecked(CStr(mSn), -1)
            End If


            ' Raised whenever a temp file was present, whether or not it replaced the final image.
            RaiseEvent ReloadLensCorrectionFile()

        End If

        ' A transport error from the async download is added to the other collected messages.
        If e.Error IsNot Nothing Then strError = strError & " " & e.Error.Message & " "

        If (strError.Trim.Length > 0) Then MsgBox(strError)
        ' Any error, or a final image that still doesn't exist, ends here with the cursor reset
        ' and without the success message. Row 2 then keeps its state.
        If (strError.Trim.Length > 0) OrElse Not File.Exists(pdfplus_filepath) Then
            Me.Cursor = Cursors.Default
            Return
        End If

        Me.Cursor = Cursors.Default
        MsgBox(m_clsLanguage.GetText("intro_setup_landator_lens_correction_download_successfull", "Download of reference image successfull!"), MsgBoxStyle.Information, "Success")

        SetListViewText(2, m_clsLanguage.GetText("intro_setup_calibration_data", "calibration data"), m_clsLanguage.GetText("intro_setup_landator_activated", "activated"))
        SetListViewState(2, 2)

        CheckDownloadButton()

        SetDBCheckInSettings(False)

    End Sub

    ''' <summary>
    ''' Starts the calibration image download only when row 2 is in state 1. It removes a stale temp
    ''' file, reports status=0 to the server synchronously, then starts DownloadFileAsync into the
    ''' temp path. It returns True once the start is attempted, even if DownloadFileAsync threw. The
    ''' wait cursor is normally reset in client_DownloadCompleted rather than here.
    ''' </summary>
    Private Function DownloadLensCorrection() As Boolean

        Dim state As Integer = GetListViewState(2)

        If state <> 1 Then Return False

        Me.Cursor = Cursors.WaitCursor

        Dim lensCorrectionSNdirectory As String = System.Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Telratro\LensCorrection"

        Dim pdfplus_filepath As String = lensCorrectionSNdirectory & "\" & CStr(mSn) & ".png"
        Dim pdfplus_internet_filepath As String = "http://www.vendor-downloads.example/NAS/LensCorrection/" & CStr(mSn) & ".png"

        ' The temp file sits beside the final PNG so the completion handler can move it within the
        ' same directory.
        m_LensCorrection_tmp_filepath = pdfplus_filepath & "_temp.png"

        If File.Exists(m_LensCorrection_tmp_filepath) Then
            Try
                File.Delete(m_LensCorrection_tmp_filepath)
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                Return False
            End Try
        End If

        ' Ladevorgang starten
        Dim wClient As New WebClient
        Try
            wClient.DownloadString("http://www.vendor-downloads.example/lenscorrection.php?serial=" & CStr(mSn) & "&status=0")
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
            Return False
        End Try

        Try
            Dim progress As New WebClient
            AddHandler progress.DownloadProgressChanged, New DownloadProgressChangedEventHandler(AddressOf client_ProgressChanged)
            AddHandler progress.DownloadFileCompleted, New System.ComponentModel.AsyncCompletedEventHandler(AddressOf client_DownloadCompleted)
            progress.DownloadFileAsync(New Uri(pdfplus_internet_filepath), m_LensCorrection_tmp_filepath)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Requests the Autoscan licence (type 1) for mSn. The ticket is 1901 times a random value from
    ''' 1 to 1023; a draw of 7, for example, gives 13307. The first Next result is discarded. On any
    ''' exception it returns an empty string with bSuccess False.
    ''' </summary>
    Private Function CheckLicenceAutoscan(ByRef bSuccess As Boolean) As String
        Dim strReturn As String = ""
        Dim rand As New Random
        rand.Next(1, 1024)

        Dim randomTicket As Integer = 1901 * rand.Next(1, 1024)
        Dim licence_type As Integer = 1

        bSuccess = True
        Try
            strReturn = mXmlRpc.GetLicence(randomTicket, licence_type, mSn, m_XmlRpcTimeout)
        Catch ex As Exception
            Dim strMessage As String = ex.Message
            strReturn = ""
            bSuccess = False
        End Try
        Return strReturn
    End Function

    ''' <summary>
    ''' Same request as CheckLicenceAutoscan, but for licence type 5, which fills the PDFplus row.
    ''' </summary>
    Private Function CheckLicencePDFplus(ByRef bSuccess As Boolean) As String
        Dim strReturn As String = ""
        Dim rand As New Random
        rand.Next(1, 1024)

        Dim randomTicket As Integer = 1901 * rand.Next(1, 1024)
        Dim licence_type As Integer = 5

        bSuccess = True
        Try
            strReturn = mXmlRpc.GetLicence(randomTicket, licence_type, mSn, m_XmlRpcTimeout)
        Catch ex As Exception
            Dim strMessage As String = ex.Message
            strReturn = ""
            bSuccess = False
        End Try
        Return strReturn
    End Function

    ''' <summary>
    ''' Converts the state column text to an integer implicitly, so the row texts must stay numeric
    ''' ("0", "1" or "2").
    ''' </summary>
    Private Function GetListViewState(index As Integer) As Integer
        Return ListView1.Items(index).SubItems(2).Text
    End Function
    ''' <returns>Returns true, if licence check was successfull</returns>
    Private Function CheckLicenceOnline() As Boolean
        ' Queries both licences, 100 ms apart. A non-empty answer marks its row available (state
        ' 1) and caches the string, but only while the row is still 0, so activated rows stay
        ' unchanged. It returns True only when both server calls completed without an exception.
        Dim licence_check_ok As Boolean = False
        Dim Autoscan_checked_ok As Boolean = False
        Dim PDFPLUS_checked_ok As Boolean = False

        Dim sn_str As String = CStr(mSn)            ' For AllScan

        Dim strLicenceType1 As String = CheckLicenceAutoscan(Autoscan_checked_ok)
        System.Threading.Thread.Sleep(100)
        Dim strLicenceType4 As String = CheckLicencePDFplus(PDFPLUS_checked_ok)

        ' An empty or whitespace answer means no licence, and the row is left as it is.
        If strLicenceType1.Trim.Length > 0 Then
            If GetListViewState(0) = 0 Then
                mStrAutoScanLicence = strLicenceType1
                SetListViewText(0, "Autoscan", m_clsLanguage.GetText("intro_setup_online_data_available", "available"))
                SetListViewState(0, 1)
            End If
        End If

        If strLicenceType4.Trim.Length > 0 Then
            If GetListViewState(1) = 0 Then
                mStrPDFPLUSLicence = strLicenceType4
                SetListViewText(1, "PDFPlus", m_clsLanguage.GetText("intro_setup_online_data_available", "available"))
                SetListViewState(1, 1)
            End If
        End If

        If Autoscan_checked_ok = False Or PDFPLUS_checked_ok = True Then
            Dim strMessage As String = m_clsLanguage.GetText("intro_setup_landator_lic_update_error", "Could not reach the server!")
        End If

        If Autoscan_checked_ok = False Or PDFPLUS_checked_ok = False Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Queries the toolbox with "LICFILE|&lt;serial&gt;|&lt;feature&gt;". The feature counts as
    ''' present when License_Query returns a positive number, or when the first pipe-separated field
    ''' of the result is "PENDING" or "OK". For example, "OK|..." gives True even if the return code
    ''' is 0.
    ''' </summary>
    Private Function CheckSceyeFeature(strFeature As String, strSerialNumber As String) As Boolean

        Dim strQuery As String = "LICFILE" & "|" & strSerialNumber & "|" & strFeature

        Dim retCode As Boolean = False

        Dim strResult As String = ""
        Dim strErrorCode As String = ""
        Dim strExpirationDate As String = ""

        retCode = (m_ToolboxHelper.License_Query(strQuery, strResult, strErrorCode, strExpirationDate) > 0)

        Dim arr As String() = strResult.Split("|")

        If arr IsNot Nothing Then
            If arr.Length > 0 AndAlso ((arr(0) = "PENDING") Or (arr(0) = "OK")) Then
                retCode = True
            End If
        End If

        Return retCode

    End Function

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' When the form is not modal, closing is cancelled and it is only hidden. The same instance
    ''' and its row states can then be shown again.
    ''' </summary>
    Private Sub frmCheckDataOnline_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' shown as a dialog, it ends by its close (under Mono, Hide leaves the owner disabled)
        If Modal Then Return
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Hands each available licence to the AddUlicToLicFile handler: type 0 for Autoscan, type 1
    ''' for PDFplus. It then queries the features again to mark rows activated (state 2).
    ''' LicenseChecked is raised for the ASCN feature only; PDFP only updates row 1.
    ''' </summary>
    Private Sub DownloadLicences()

        If GetListViewState(0) = 1 Then ' Aktivable, möglich
            If mStrAutoScanLicence.Trim.Length > 0 Then

                ' Insert autoscan into lic file
                Dim ret As Integer = -1
                RaiseEvent AddUlicToLicFile(mStrAutoScanLicence, 0, CStr(mSn), ret)

            End If
        End If

        If GetListViewState(1) = 1 Then ' Aktivable, möglich
            If mStrPDFPLUSLicence.Trim.Length > 0 Then
                Dim ret As Integer = -1
                RaiseEvent AddUlicToLicFile(mStrPDFPLUSLicence, 1, CStr(mSn), ret)
            End If
        End If

        If CheckSceyeFeature("ASCN", CStr(mSn)) Then
            SetListViewText(0, "Autoscan", m_clsLanguage.GetText("intro_setup_landator_activated", "activated"))
            SetListViewState(0, 2)
            RaiseEvent LicenseChecked(CStr(mSn), 1)
        Else
            RaiseEvent LicenseChecked(CStr(mSn), -1)
        End If

        If CheckSceyeFeature("PDFP", CStr(mSn)) Then
            SetListViewText(1, "PDFPlus", m_clsLanguage.GetText("intro_setup_landator_activated", "activated"))
            SetListViewState(1, 2)
        End If

    End Sub

    ' Called from landator
    Public Sub UpdateLicenceListView(ByVal bAutoscan As Boolean, ByVal bPdfPlus As Boolean, ByVal bCalibrationData As Boolean, ByRef _lang As Telratro.ClsLanguage)

        ' Each True flag marks its row activated; False leaves the row unchanged. Row 2 takes its
        ' texts from the language object stored by SetObjects, not from _lang.
        If bAutoscan Then
            SetListViewText(0, "Autoscan", _lang.GetText("intro_setup_landator_activated", "activated"))
            SetListViewState(0, 2)
        End If

        If bPdfPlus Then
            SetListViewText(1, "PDFPlus", _lang.GetText("intro_setup_landator_activated", "activated"))
            SetListViewState(1, 2)
        End If

        If bCalibrationData Then
            SetListViewText(2, m_clsLanguage.GetText("intro_setup_calibration_data", "calibration data"), m_clsLanguage.GetText("intro_setup_landator_activated", "activated"))
            SetListViewState(2, 2)
        End If

    End Sub

    ''' <summary>
    ''' Licences are installed before the image download starts. CheckDownloadButton therefore runs
    ''' while row 2 can still be in state 1, and the button may stay enabled until
    ''' client_DownloadCompleted checks again.
    ''' </summary>
    Private Sub ButtonDownload_Click(sender As Object, e As EventArgs) Handles ButtonDownload.Click
        DownloadLicences()
        DownloadLensCorrection()

        CheckDownloadButton()

        SetDBCheckInSettings(False)

    End Sub


    Private Sub ProgressBarDownload_Click(sender As Object, e As EventArgs) Handles ProgressBarDownload.Click

    End Sub
End Class
