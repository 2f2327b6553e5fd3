' Drives a setup panel that detects a connected device, shows its serial number and generation,
' and lists which feature licences and calibration data are present. Device updates arrive through
' NotifySceye and are applied on the next timer tick. The tick refreshes the serial labels,
' re-reads the licence store through the toolbox helper, checks for a local lens-correction image
' and switches the panel between its searching and found steps. Licences can be added in three
' ways: an online dialog whose events this control relays, a manual-entry dialog that calls back
' into HandleCheckUlic, or an imported XML file that may also carry lens-correction image data.
' Each path ends by re-reading the licence flags and rebuilding the list view, so m_bAutoscan,
' m_bPdfPlus and m_bCalData are the shared state that everything displays.
Imports System.IO
Imports System.Xml
Imports Microsoft.Win32
Public Class ctrlSceyeSetup
    Private m_ToolboxHelper As ToolboxHelper
    ''' <summary>
    ''' Holds the four step captions; the constructor fills in placeholders and UpdateTranslation
    ''' replaces them with translated texts.
    ''' </summary>
    Private stepStr As New List(Of String)
    Private stepIndex As Integer = 0

    Private m_oSceyeDataObject As clsSceyeDataObject
    Private m_bSceyeDataObjectChanged As Boolean

    ''' <summary>
    ''' Defers notifications: NotifySceye starts it and the Tick handler stops it before applying
    ''' the latest stored data object, so several notifications before one tick are applied once.
    ''' </summary>
    Private WithEvents mSceyeNotifyTimer As New Timer

    Private mXmlRpc As New XmlRpcNet.XmlRpcNet

    Private m_clsLanguage As Telratro.ClsLanguage = Nothing

    Private m_iSearchForLensCorrectionCounter As Integer

    ''' <summary>
    ''' Passed as the timeout argument of every GetLicence request.
    ''' </summary>
    Private m_XmlRpcTimeout As Integer = 5000
    Private m_LensCorrection_tmp_filepath As String = ""
    Private m_strSN As String = ""

    '------------------------------------------
    'licence manager
    '------------------------------------------
    Private m_bAutoscan As Boolean = False
    ''' <summary>
    ''' These three flags are what the list view shows; UpdateLicence sets the two licence flags and
    ''' Check4LensCorrection sets the calibration flag.
    ''' </summary>
    Private m_bPdfPlus As Boolean = False
    Private m_bCalData As Boolean = False

    Private m_bShowDemoButton As Boolean

    Public Sub New(ByRef LngObj As Telratro.ClsLanguage, ByRef aToolboxHelper As ToolboxHelper, bShowDemoButton As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_ToolboxHelper = aToolboxHelper

        ' Gives TabShown an object to read before the first notification arrives.
        m_oSceyeDataObject = New clsSceyeDataObject
        m_bSceyeDataObjectChanged = False

        ' Must be set before SetStep(0) below, because SetStep rebuilds the list view with texts
        ' from this language object.
        m_clsLanguage = LngObj

        ' Placeholders only, so the list has four entries before UpdateTranslation runs.
        stepStr.Add("1")
        stepStr.Add("2")
        stepStr.Add("3")
        stepStr.Add("4")

        SetStep(0)

        ' 500 ms between a notification and the panel update.
        mSceyeNotifyTimer.Interval = 500

        ' Stays hidden until UpdateSceye decides from the serial number; the flag stored below
        ' decides whether it may appear at all.
        ButtonDemo.Visible = False
        m_bShowDemoButton = bShowDemoButton

    End Sub

    ''' <summary>
    ''' Only the step captions and static labels change here; the licence list keeps its current
    ''' texts until the next UpdateListView call.
    ''' </summary>
    Public Sub UpdateTranslation(ByRef LngObj As Telratro.ClsLanguage)
        LabelTitle.Text = LngObj.GetText("Intro_Setup_Title_01", "Sceye Setup")
        LabelSearch.Text = LngObj.GetText("intro_setup_search_label", "Searching for Sceye ...")

        stepStr.Clear()
        stepStr.Add(LngObj.GetText("intro_setup_step_1", "Connect your sceye"))
        stepStr.Add(LngObj.GetText("intro_setup_step_2", "Check Licences"))
        stepStr.Add(LngObj.GetText("intro_setup_step_3", "Check Reference Image"))
        stepStr.Add(LngObj.GetText("intro_setup_step_4", "Setup Complete. See Tips"))

        LabelSerial.Visible = False

        ButtonDemo.Text = m_clsLanguage.GetText("intro_setup_sceye_demo_device_activate", "activate demo device")
        B_CheckManual.Text = m_clsLanguage.GetText("intro_setup_licence_button_manual", "Enter Licences manually")
        B_CheckOnline.Text = m_clsLanguage.GetText("intro_setup_check_online", "Online-Check")
        Btn_ImportLicenseInformation.Text = m_clsLanguage.GetText("intro_setup_import_license", "Import license information")


    End Sub
    ''' <summary>
    ''' Step 0 shows the search progress and disables both licence buttons; step 1 shows the serial
    ''' labels and enables them. Any other index changes nothing. Both steps rebuild the licence
    ''' list from the current flags.
    ''' </summary>
    Private Sub SetStep(index As Integer)
        Select Case index
            Case 0 ' searching
                LabelSearch.Visible = True
                ProgressBar1.Visible = True

                LabelSerial.Visible = False
                LabelSerial2.Visible = False

                Call UpdateListView()

                B_CheckOnline.Enabled = False
                B_CheckManual.Enabled = False

            Case 1 ' found1
                LabelSearch.Visible = False
                ProgressBar1.Visible = False

                LabelSerial.Visible = True
                LabelSerial2.Visible = True

                Call UpdateListView()

                B_CheckOnline.Enabled = True
                B_CheckManual.Enabled = True

        End Select
    End Sub
    ''' <summary>
    ''' Rebuilds the list from scratch with one row per licence and its status text; the calibration
    ''' row is added only when data was found, so it never shows as not active.
    ''' </summary>
    Private Sub UpdateListView()
        '------------------------------------------------------
        'licence
        '------------------------------------------------------
        Dim lvi As ListViewItem
        LV_Lics.Items.Clear()

        ' autoscan
        lvi = LV_Lics.Items.Add("Autoscan")
        If (m_bAutoscan = True) Then
            lvi.SubItems.Add(m_clsLanguage.GetText("intro_setup_sceye_activated", "aktiv"))
        Else
            lvi.SubItems.Add(m_clsLanguage.GetText("intro_setup_sceye_not_activated", "not active"))
        End If
        lvi = Nothing

        'pdfPlus
        lvi = LV_Lics.Items.Add("PdfPlus")
        If (m_bPdfPlus = True) Then
            lvi.SubItems.Add(m_clsLanguage.GetText("intro_setup_sceye_activated", "aktiv"))
        Else
            lvi.SubItems.Add(m_clsLanguage.GetText("intro_setup_sceye_not_activated", "not active"))
        End If
        lvi = Nothing

        If (m_bCalData = True) Then
            lvi = LV_Lics.Items.Add(m_clsLanguage.GetText("intro_setup_calibration_data", "Calibration data"))
            lvi.SubItems.Add(m_clsLanguage.GetText("intro_setup_sceye_activated", "aktiv"))
            lvi = Nothing
        End If


    End Sub
    Public Sub UpdateSceye()

        ' The serial must have at least six characters: the first six are dropped and underscores
        ' removed, so "SC_51R_1234_5678" gives "_1234_5678" and then "12345678".
        m_strSN = m_oSceyeDataObject.SerialNumber.Substring(6).Replace("_", "")
        Dim strSixth As String = ""
        ' A nonzero SixthGeneration value selects the "6th" label, and zero selects "5th".
        If (m_oSceyeDataObject.SixthGeneration <> 0) Then
            strSixth = "6th "
        Else
            strSixth = "5th "
        End If
        LabelSerial.Text = "Sceye " & strSixth & m_clsLanguage.GetText("Intro_Setup_sceye_found", "found")
        LabelSerial2.Text = "SNR: " & m_strSN

        ' The demo button appears only when the constructor allowed it and the character at index
        ' 5 of the raw serial is "R"; for "SC_51R_1234_5678" index 5 is "R", so the label also
        ' gets the not-activated suffix.
        If (m_bShowDemoButton = True) Then
            If (m_oSceyeDataObject.SerialNumber(5) = "R") Then
                LabelSerial2.Text &= " (" & m_clsLanguage.GetText("intro_setup_sceye_not_activated", "not activated") & ")"
                ButtonDemo.Visible = True
            Else
                ButtonDemo.Visible = False
            End If
        Else
            ButtonDemo.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Stores a licence entry only after VerifyUlic accepts the code for the same type. "ASCN" and
    ''' "PDFP" are the feature codes that CheckSceyeFeature later queries. Types other than 0 and 1
    ''' do nothing, and ret is not changed here.
    ''' </summary>
    Private Sub AddUlicToLicFile(strUlic As String, iType As Integer, strSerialNumber As String, ByRef ret As Integer)

        Dim strOrderID As String = "autoscan@vendor.example"
        Select Case iType
            Case 0 ' autoscan
                If (VerifyUlic(strUlic, strSerialNumber, 0)) Then
                    m_ToolboxHelper.License_CreateOrUpdate(1, strSerialNumber, strOrderID, "ASCN", 1)
                End If
            Case 1 ' pdfPlus
                If (VerifyUlic(strUlic, strSerialNumber, 1)) Then
                    m_ToolboxHelper.License_CreateOrUpdate(1, strSerialNumber, strOrderID, "PDFP", 1)
                End If
        End Select


    End Sub
    ''' <summary>
    ''' Fetches both codes from the server, stores whichever ones verify, then refreshes the flags.
    ''' The result is True only when both fetch calls reported success; a blank serial leaves both
    ''' states False and gives False.
    ''' </summary>
    Private Function CheckLicenceOnline() As Boolean

        Dim bErrState1 As Boolean = False
        Dim bErrState2 As Boolean = False
        Dim strErrMsg As String = ""

        Dim strSerialNumber As String = m_oSceyeDataObject.SerialNumber.Substring(6).Replace("_", "")

        Dim strUlicAutoscan As String = CheckLicenceAutoscan(bErrState1)

        System.Threading.Thread.Sleep(100)

        Dim strUlicPdfPlus As String = CheckLicencePDFplus(bErrState2)

        Dim ret As Integer = -1

        ' A failed or skipped fetch returns an empty string, so only codes that were actually
        ' received are verified and stored.
        If (strUlicAutoscan.Trim.Length > 0) Then
            Call AddUlicToLicFile(strUlicAutoscan, 0, strSerialNumber, ret)
        End If

        If (strUlicPdfPlus.Trim.Length > 0) Then
            Call AddUlicToLicFile(strUlicPdfPlus, 1, strSerialNumber, ret)
        End If

        If ((bErrState1 = False) Or (bErrState2 = True)) Then
            strErrMsg = m_clsLanguage.GetText("intro_setup_sceye_lic_update_error", "Could not reach the server!")
        End If


        Call UpdateLicence()

        If ((bErrState1 = False) Or (bErrState2 = False)) Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Verifies each non-empty code against the serial and stores it when accepted. iRetVal is 3
    ''' when both codes were given and accepted. It is 1 or 2 when only the autoscan code or only
    ''' the PDF code was given and accepted. It is -2 when the autoscan code failed, and -3 when the
    ''' PDF code failed while the autoscan code passed. If both codes are empty, iRetVal keeps its
    ''' incoming value.
    ''' </summary>
    Private Sub HandleCheckUlic(iSerialNumber As Integer, strAutoscanUlic As String, strPdfPlusUlic As String, ByRef iRetVal As Integer)

        Dim strOrderID As String = "autoscan@vendor.example"
        ' Both flags turn True only when the matching code was verified and stored.
        Dim bErrStateAutoscan As Boolean = False
        Dim bErrStateValueStabilizer As Boolean = False

        '------------------------------------------------------
        'Checke autoscan ulic
        '------------------------------------------------------
        If (strAutoscanUlic.Trim.Length > 0) Then
            If (VerifyUlic(strAutoscanUlic, iSerialNumber, 0)) Then
                m_ToolboxHelper.License_CreateOrUpdate(1, iSerialNumber, strOrderID, "ASCN", 1)
                bErrStateAutoscan = True
            End If
        End If
        '------------------------------------------------------
        'Checke pdfPlus ulic
        '------------------------------------------------------
        If (strPdfPlusUlic.Trim.Length > 0) Then
            If (VerifyUlic(strPdfPlusUlic, iSerialNumber, 1)) Then
                m_ToolboxHelper.License_CreateOrUpdate(1, iSerialNumber, strOrderID, "PDFP", 1)
                bErrStateValueStabilizer = True
            End If

        End If

        If ((strAutoscanUlic.Trim.Length > 0) And (strPdfPlusUlic.Trim.Length > 0)) Then

            If ((bErrStateAutoscan = True) And (bErrStateValueStabilizer = True)) Then
                iRetVal = 3
            Else

                If (bErrStateAutoscan = False) Then
                    iRetVal = -2
                Else

                    If (bErrStateValueStabilizer = False) Then
                        iRetVal = -3
                    Else
                        iRetVal = -4

                    End If
                End If

            End If

        Else
            If (strAutoscanUlic.Trim.Length > 0) Then
                If (bErrStateAutoscan = True) Then
                    iRetVal = 1
                Else
                    iRetVal = -2
                End If
            Else
                If (strPdfPlusUlic.Trim.Length > 0) Then
                    If (bErrStateValueStabilizer = True) Then
                        iRetVal = 2
                    Else
                        iRetVal = -3
                    End If
                End If
            End If

        End If

        ' Runs on every call, including when nothing was stored.
        CopyAllLicFilesToProgramData()

    End Sub
    Private Sub CheckLicenceManual()

        '------------------------------------------------------
        'createUID
        '------------------------------------------------------
        Dim strSerialNumberBase36 As String = m_oSceyeDataObject.SerialNumber.Substring(6).Replace("_", "")

        ' The dialog raises CheckUlic, handled by HandleCheckUlic, while it is open; ShowDialog
        ' blocks until it closes, and the click handler then refreshes the flags and the list.
        Dim l_frmEnterLicenseManually As New frmEnterLicenseManually(m_clsLanguage, strSerialNumberBase36)
        AddHandler l_frmEnterLicenseManually.CheckUlic, AddressOf HandleCheckUlic
        l_frmEnterLicenseManually.ShowDialog()

    End Sub
    '--------------------------------------------------------------------------------------------------
    'licence manager
    '--------------------------------------------------------------------------------------------------
    Private Function UpdateLicence() As Boolean
        ' Reads licence state from the toolbox helper's store, not from the server. Both flags are
        ' reset before the query, so a licence that has gone shows as inactive. With an empty
        ' serial the flags keep their old values and the result is False. Returns True when at
        ' least one feature is licensed; the calibration flag is left alone.
        Dim bSuccess As Boolean = False


        If (m_oSceyeDataObject.SerialNumber.Length > 0) Then

            '------------------------------------------------------------------------
            'check licence of feature
            '------------------------------------------------------------------------
            Dim strSerialNumberBase36 As String = m_oSceyeDataObject.SerialNumber.Substring(6).Replace("_", "")

            m_bAutoscan = False
            m_bPdfPlus = False

            If (CheckSceyeFeature("ASCN", strSerialNumberBase36)) Then
                m_bAutoscan = True
            End If

            If (CheckSceyeFeature("PDFP", strSerialNumberBase36)) Then
                m_bPdfPlus = True
            End If

            If ((m_bAutoscan = True) Or (m_bPdfPlus = True)) Then
                bSuccess = True
            End If

        End If


        Return bSuccess

    End Function

    ''' <summary>
    ''' Builds a request such as "Autoscan|12345678|&lt;code&gt;" and accepts the code only when the
    ''' query result is zero or more and the reply text is exactly "OK". For any other type the
    ''' request stays empty.
    ''' </summary>
    Public Function VerifyUlic(strUlic As String, strSerial As String, iType As Integer) As Boolean
        Dim l_strUlicText As String = ""
        Dim iRet As Integer = 0
        Dim strUsername As String = ""
        Dim strOrderID As String = ""
        Dim strRequest As String = ""
        Select Case iType
            Case 0
                strRequest = "Autoscan|" & strSerial & "|" & strUlic
            Case 1
                strRequest = "PDFPlus|" & strSerial & "|" & strUlic
        End Select

        iRet = m_ToolboxHelper.License_Query(strRequest, l_strUlicText, strUsername, strOrderID)
        If ((iRet >= 0) AndAlso (l_strUlicText = "OK")) Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Function CheckSceyeFeature(strFeature As String, strSerialNumber As String) As Boolean
        'licfile|51010035|ASCN
        Dim strRequest As String = "LICFILE|" & strSerialNumber & "|" & strFeature
        Dim strReply As String = ""
        Dim strUsername As String = ""
        Dim strOrderID As String = ""
        Dim strSplit() As String

        Dim bRetValue As Boolean = False

        ' Any positive result code counts as licensed (error codes are negative), whatever the reply says. Otherwise a first
        ' reply field of exactly "PENDING" or "OK" also counts.
        bRetValue = (m_ToolboxHelper.License_Query(strRequest, strReply, strUsername, strOrderID) > 0)

        ' Only the text before the first "|" is compared, so a reply like "OK|more" also counts.
        strSplit = strReply.Split("|")
        If (Not (strSplit) Is Nothing) Then
            If (strSplit.Length > 0) Then
                If (((strSplit(0) = "PENDING") = True) Or ((strSplit(0) = "OK") = True)) Then
                    bRetValue = True
                End If
            End If
        End If

        Return bRetValue

    End Function
    '--------------------------------------------------------------------------------------------------
    'notify
    '--------------------------------------------------------------------------------------------------
    Public Sub NotifySceye(oSceyeDataObject As clsSceyeDataObject)
        m_oSceyeDataObject = oSceyeDataObject.Clone
        ' The work is deferred to the tick; this flag tells the tick handler that a new object is
        ' waiting.
        m_bSceyeDataObjectChanged = True
        mSceyeNotifyTimer.Start()
    End Sub
    Private Sub SceyeNotifyUpdate() Handles mSceyeNotifyTimer.Tick
        ' Stopping first makes each tick a single shot; a later NotifySceye or TabShown starts the
        ' timer again.
        mSceyeNotifyTimer.Stop()
        mSceyeNotifyTimer.Enabled = False

        If (m_bSceyeDataObjectChanged = True) Then

            ' Only state 3 leads to the found step; any other value clears all three flags and
            ' returns to the search step.
            If (m_oSceyeDataObject.ConnectionState = 3) Then
                Call UpdateSceye()
                Call UpdateLicence() ' call autoscan and pdfplus
                '---------------------------------------------------
                'check for lens correction data on harddrive
                '---------------------------------------------------
                Dim strSerialNumber As String = m_oSceyeDataObject.SerialNumber.Substring(6).Replace("_", "")

                Call Check4LensCorrection(strSerialNumber)
                SetStep(1)
            Else
                m_bPdfPlus = False
                m_bAutoscan = False
                m_bCalData = False
                SetStep(0)
            End If

            ' Cleared after processing, so later ticks without a new notification do nothing.
            m_bSceyeDataObjectChanged = False

        End If

    End Sub
    ''' <summary>
    ''' Applies the current object at once instead of waiting for a tick, then starts the timer so
    ''' that a pending notification is still processed.
    ''' </summary>
    Public Sub TabShown()

        '--------------------------------------------------------------------
        'get latest data object
        '--------------------------------------------------------------------
        If (m_oSceyeDataObject.ConnectionState = 3) Then
            Call UpdateSceye()

            Call UpdateLicence() ' call autoscan and pdfplus

            '---------------------------------------------------
            'check for lens correction data on harddrive
            '---------------------------------------------------
            m_strSN = m_oSceyeDataObject.SerialNumber.Substring(6).Replace("_", "")
            Call Check4LensCorrection(m_strSN)
            SetStep(1)
        Else
            SetStep(0)
        End If
        mSceyeNotifyTimer.Start()

    End Sub
    Public Sub TabNotShown()

        ' Stopping drops a pending tick, but the changed flag stays set, so the update runs on the
        ' next tick after the timer is started again.
        mSceyeNotifyTimer.Stop()

    End Sub

    ''' <summary>
    ''' Asks the server for the autoscan code with function id 1. bSuccess becomes True before the
    ''' call and False if the call throws. With a blank serial no request is made and bSuccess keeps
    ''' its incoming value.
    ''' </summary>
    Private Function CheckLicenceAutoscan(ByRef bSuccess As Boolean) As String
        '--------------------------------------------------------------------
        'check autoscan
        '--------------------------------------------------------------------
        Dim strUlic As String = ""

        Dim rand As New Random()
        rand.Next(1, 1024)

        ' The system id is a random multiple of 1901, from 1901 up to 1901 × 1023 = 1944723.
        Dim iSystemID As Integer = 1901 * rand.Next(1, 1024)
        Dim iFunctionID As Integer = 1 ' autoscan

        Dim strSerial As String = m_oSceyeDataObject.SerialNumber.Substring(6).Replace("_", "")
        If (strSerial.Trim.Length > 0) Then
            ' A numeric format has no effect on a string argument, so this is the serial
            ' unchanged. A serial not starting with "SC" is wrapped and then characters 7–10 and
            ' 12–15 are cut back out: "12345678" becomes "SC_51R_1234_5678" and then "12345678"
            ' again. Serials shorter than eight characters throw here, outside the Try.
            Dim strLanguageID As String = (String.Format("{0:00000000}", strSerial))
            If (Not strLanguageID.StartsWith("SC")) Then
                strLanguageID = "SC_51R_" & strLanguageID.Substring(0, 4) & "_" & strLanguageID.Substring(4, 4)
            End If
            strLanguageID = strLanguageID.Substring(7, 4) & strLanguageID.Substring(12, 4)

            bSuccess = True
            Try

                strUlic = mXmlRpc.GetLicence(iSystemID, iFunctionID, strLanguageID, m_XmlRpcTimeout)

            Catch ex As System.Exception
                Dim strMsg As String = ex.Message
                strUlic = ""
                bSuccess = False
            End Try

        End If
        Return strUlic
    End Function
    ''' <summary>
    ''' Same as the autoscan fetch, but with function id 5.
    ''' </summary>
    Private Function CheckLicencePDFplus(ByRef bSuccess As Boolean) As String
        '--------------------------------------------------------------------
        'check pdfPlus
        '--------------------------------------------------------------------
        Dim strUlic As String = ""

        Dim rand As New Random()
        rand.Next(1, 1024)

        Dim iSystemID As Integer = 1901 * rand.Next(1, 1024)
        Dim iFunctionID As Integer = 5 ' pdfPlus

        Dim strSerial As String = m_oSceyeDataObject.SerialNumber.Substring(6).Replace("_", "")
        If (strSerial.Trim.Length > 0) Then
            Dim strLanguageID As String = (String.Format("{0:00000000}", strSerial))
            If (Not strLanguageID.StartsWith("SC")) Then
                strLanguageID = "SC_51R_" & strLanguageID.Substring(0, 4) & "_" & strLanguageID.Substring(4, 4)
            End If
            strLanguageID = strLanguageID.Substring(7, 4) & strLanguageID.Substring(12, 4)

            bSuccess = True
            Try

                strUlic = mXmlRpc.GetLicence(iSystemID, iFunctionID, strLanguageID, m_XmlRpcTimeout)

            Catch ex As System.Exception
                Dim strMsg As String = ex.Message
                strUlic = ""
                bSuccess = False
            End Try

        End If
        Return strUlic
    End Function

    ''' <summary>
    ''' Checks only 8-character serials and creates the image folder if needed. m_bCalData is set
    ''' from whether the image file exists, and other serials leave it unchanged. Callers ignore the
    ''' return value and read the flag instead.
    ''' </summary>
    Private Function Check4LensCorrection(strSerialNumber As String) As Boolean
        If (Not (strSerialNumber Is Nothing)) Then
            If (strSerialNumber.Length = 8) Then
                Dim strHttpFilePath As String = "http://www.vendor.example/NAS/LensCorrection/" & strSerialNumber & ".png"

                Dim strLensCorrectionDir As String = System.Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\Telratro\LensCorrection"
                If (Directory.Exists(strLensCorrectionDir) = False) Then
                    Directory.CreateDirectory(strLensCorrectionDir)
                End If
                strLensCorrectionDir = strLensCorrectionDir & "\" & strSerialNumber & ".png"
                If (IO.File.Exists(strLensCorrectionDir) = True) Then
                    m_bCalData = True
                    Return False
                Else
                    m_bCalData = False
                End If
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Finds the install folder from a machine-wide registry value and starts the register tool
    ''' below it. Nothing happens if the key, the value or the executable is missing, and errors on
    ''' start are swallowed.
    ''' </summary>
    Private Sub RunSceyeRegisterApp()
        Dim installationPath As String = ""
        Dim registryKey As RegistryKey
        registryKey = Registry.LocalMachine.OpenSubKey("Software\Telratro\sceye6")

        If (Not IsNothing(registryKey)) Then

            Dim o_tmp As Object = registryKey.GetValue("InstPath", "")

            If (Not IsNothing(o_tmp)) Then
                installationPath = o_tmp.ToString
            End If

            registryKey.Close()
        End If

        If (installationPath.Length > 0) Then

            installationPath = Path.Combine(installationPath, "RegisterApp", "SceyeRegisterApp.exe")

            Dim strSceyeApp As String = installationPath
            If (File.Exists(strSceyeApp) = True) Then
                Try
                    System.Diagnostics.Process.Start(strSceyeApp)
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' The demo button only launches the register tool; the panel refreshes through later
    ''' notifications.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles ButtonDemo.Click
        Call RunSceyeRegisterApp()
    End Sub

    Public Event ReloadLensCorrectionFile()
    ''' <summary>
    ''' Relays the online dialog's request so that a host can reload the lens-correction image.
    ''' </summary>
    Public Sub HandleReloadLensCorrectionFile()
        RaiseEvent ReloadLensCorrectionFile()
    End Sub
    Public Event AddUlicToLicFileManual(ByVal strUlic As String, ByVal iType As Integer, ByRef re As Integer, strSerial As String)
    Private Sub HandleAddUlicToLicFile(strUlic As String, iType As Integer, strSerialNumber As String, ByRef ret As Integer)

        Call AddUlicToLicFile(strUlic, iType, strSerialNumber, ret)

    End Sub
    Private Sub HandleUpdateLicence()
        Call UpdateLicence()
    End Sub
    Public Event LicenseChecked(strSerialNumber As String, iCheckState As Integer)
    ''' <summary>
    ''' Relays the dialog's licence result unchanged to listeners of this control.
    ''' </summary>
    Private Sub HandleLicenseChecked(strSerialNumber As String, iCheckState As Integer)
        RaiseEvent LicenseChecked(strSerialNumber, iCheckState)
    End Sub
    '---------------------------------
    'Ref Image
    '---------------------------------
    Public Event RefImageChecked(strSerialNumber As String, iCheckState As Integer)
    Private Sub HandleRefImageChecked(strSerialNumber As String, iCheckState As Integer)
        RaiseEvent RefImageChecked(strSerialNumber, iCheckState)
    End Sub
    ''' <summary>
    ''' Wires the dialog's events to this control's relay handlers, then hands it the language, RPC
    ''' and toolbox objects and the current flags. The dialog is shown modally. After it closes, the
    ''' calibration flag, the licence flags and the list are refreshed, because the dialog may have
    ''' stored licences or the image.
    ''' </summary>
    Private Sub CheckOnline()

        AddHandler frmCheckDataOnline.ReloadLensCorrectionFile, AddressOf HandleReloadLensCorrectionFile
        AddHandler frmCheckDataOnline.AddUlicToLicFile, AddressOf HandleAddUlicToLicFile

        AddHandler frmCheckDataOnline.LicenseChecked, AddressOf HandleLicenseChecked
        AddHandler frmCheckDataOnline.RefImageChecked, AddressOf HandleRefImageChecked
        '---------------------------------------------------------------------------
        'get serial number
        '---------------------------------------------------------------------------
        Dim strSerialNumber As String = m_oSceyeDataObject.SerialNumber.Substring(6).Replace("_", "")
        frmCheckDataOnline.SetObjects(m_clsLanguage, mXmlRpc, m_ToolboxHelper)
        frmCheckDataOnline.SetSn(strSerialNumber)
        frmCheckDataOnline.UpdateLicenceListView(m_bAutoscan, m_bPdfPlus, m_bCalData, m_clsLanguage)
        frmCheckDataOnline.UpdateTranslation(m_clsLanguage)

        frmCheckDataOnline.ShowDialog()

        Call Check4LensCorrection(strSerialNumber)
        Call UpdateLicence()
        Call UpdateListView()
    End Sub
    Private Sub B_CheckOnline_Click(sender As Object, e As EventArgs) Handles B_CheckOnline.Click
        CheckOnline()
    End Sub
    '----------------------------------------------------------------------------------------
    'Check Licence manual
    '----------------------------------------------------------------------------------------
    Private Sub B_CheckManual_Click(sender As Object, e As EventArgs) Handles B_CheckManual.Click
        ' Refreshes only after the modal dialog has closed, when any codes entered have already
        ' been stored.
        Call CheckLicenceManual()
        Call UpdateLicence()
        Call UpdateListView()
    End Sub

    Private Sub Btn_ImportLicenseInformation_Click(sender As Object, e As EventArgs) Handles Btn_ImportLicenseInformation.Click

        ' Imports a file chosen by the user. The serial element must be exactly 8 characters or
        ' nothing is applied, and missing child elements count as empty.
        Dim lngFileDialog As New OpenFileDialog

        lngFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
        lngFileDialog.Filter = "*.sceye_license|*.sceye_license"
        lngFileDialog.DefaultExt = ".sceye_license"
        lngFileDialog.Title = m_clsLanguage.GetText("intro_setup_select_import_file", "Please select a sceye_license file ...")

        If (lngFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            If (IO.File.Exists(lngFileDialog.FileName) = True) Then
                '--------------------------------------------------------------------------------------------
                'load xml
                '--------------------------------------------------------------------------------------------
                Dim l_xmlDoc As New System.Xml.XmlDocument
                ' Stops the document from resolving external references, such as DTDs, while
                ' loading.
                l_xmlDoc.XmlResolver = Nothing
                l_xmlDoc.Load(lngFileDialog.FileName)

                Dim l_xmlRootNode As XmlNode
                l_xmlRootNode = l_xmlDoc.SelectSingleNode("/TorriMex")

                If (Not (l_xmlRootNode Is Nothing)) Then

                    Dim l_xmlNodeSN, l_xmlNodeAutoscan, l_xmlNodePdfPlus, l_xmlLensCorrection As XmlNode

                    l_xmlNodeSN = l_xmlRootNode.SelectSingleNode("SerialNumber")
                    l_xmlNodeAutoscan = l_xmlRootNode.SelectSingleNode("AutoscanLicense")
                    l_xmlNodePdfPlus = l_xmlRootNode.SelectSingleNode("PdfPlusLicense")
                    l_xmlLensCorrection = l_xmlRootNode.SelectSingleNode("LensCorrectionData")

                    Dim l_strSN As String = ""
                    Dim l_strAutoscan As String = ""
                    Dim l_strPdfPlus As String = ""
                    Dim l_strLensCorrectionData As String = ""

                    If (Not (l_xmlNodeSN Is Nothing)) Then
                        l_strSN = l_xmlNodeSN.InnerText
                    End If

                    If (Not (l_xmlNodeAutoscan Is Nothing)) Then
                        l_strAutoscan = l_xmlNodeAutoscan.InnerText
                    End If

                    If (Not (l_xmlNodePdfPlus Is Nothing)) Then
                        l_strPdfPlus = l_xmlNodePdfPlus.InnerText
                    End If

                    If (Not (l_xmlLensCorrection Is Nothing)) Then
                        l_strLensCorrectionData = l_xmlLensCorrection.InnerText
                    End If

                    If (l_strSN.Length = 8) Then

                        Dim retVal As Integer = -1
                        ' Licence codes go through the same verification and storage as manual
                        ' entry.
                        Call HandleCheckUlic(l_strSN, l_strAutoscan, l_strPdfPlus, retVal)

                        '----------------------------------------------------
                        'lens correction file
                        '----------------------------------------------------
                        If (l_strLensCorrectionData.Length > 0) Then
                            ' Invalid Base64 text throws a FormatException here.
                            Dim l_bytes As Byte() = Convert.FromBase64String(l_strLensCorrectionData)

                            If (l_bytes.GetLength(0) > 0) Then
                                Dim l_strFilePath As String = Environment.GetEnvironmentVariable("PROGRAMDATA") & "\Telratro"
                                If (Directory.Exists(l_strFilePath) = False) Then
                                    Directory.CreateDirectory(l_strFilePath)
                                End If

                                l_strFilePath = l_strFilePath & "\LensCorrection"
                                If (Directory.Exists(l_strFilePath) = False) Then
                                    Directory.CreateDirectory(l_strFilePath)
                                End If

                                ' Any existing image for this serial is replaced.
                                If (IO.File.Exists(l_strFilePath & "\" & l_strSN & ".png") = True) Then
                                    IO.File.Delete(l_strFilePath & "\" & l_strSN & ".png")
                                End If
                                IO.File.WriteAllBytes(l_strFilePath & "\" & l_strSN & ".png", l_bytes)

                                ' Raised after the write so that listeners reload the new image;
                                ' Check4LensCorrection then re-checks the calibration flag for the
                                ' list.
                                RaiseEvent ReloadLensCorrectionFile()

                                Call Check4LensCorrection(l_strSN)

                            End If
                        End If

                        ' Reported with state 1 whatever the verification returned, then the flags
                        ' and the list are refreshed.
                        RaiseEvent LicenseChecked(l_strSN, 1)
                        Call UpdateLicence()
                        Call UpdateListView()

                    End If

                End If


            End If
        End If
    End Sub
End Class
