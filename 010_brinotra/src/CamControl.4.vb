' Mirrors a CamMenuSettings object onto the toolbar icons and menu checks, hides configured menu
' entries, and offers COM-visible methods that collapse layout rows or query the camera's
' connection status. Events of the embedded AxCamera control are re-raised as this control's own
' events. The connection-status handler is the one place that changes state. On status 3 it
' enables the toolbar, rereads the device details, and copies brightness, contrast, laser and
' light from the device into the controls and into m_CamMenuUserSettings under its lock. Any other
' status disables the toolbar and clears the stored serial data. SyncSettingsToMenu ends every run
' with SyncDisabledMenus, so configured items stay hidden after a resync.
Imports System.Runtime.InteropServices
Imports AxSC_MVCAM1Lib
Partial Public Class CamControl
    Inherits UserControl

    ''' <summary>
    ''' Hides the toolbar buttons and menu items whose keys appear in m_colDisabledMenuItemList. It
    ''' only ever sets Visible to False, so removing a key from the list later does not bring an
    ''' item back here. Unknown keys match no Case and have no effect. Keys such as COLOR_GROUP,
    ''' DPIGROUP or ORIENTATION_GROUP hide a whole top-level button, while the others hide single
    ''' entries. For example, a list holding "GRAY" and "400DPI" hides just those two items.
    ''' </summary>
    Private Sub SyncDisabledMenus()

        For Each item As String In m_colDisabledMenuItemList
            Select Case item
                Case "COLOR"
                    FarbeToolStripMenuItem.Visible = False
                Case "GRAY"
                    GraustufenToolStripMenuItem.Visible = False
                Case "BLACKWHITE"
                    SchwarzWeißToolStripMenuItem.Visible = False
                Case "100DPI"
                    DPI100ToolstripMenuItem.Visible = False
                Case "200DPI"
                    DPI200ToolstripMenuItem.Visible = False
                Case "300DPI"
                    DPI300ToolstripMenuItem.Visible = False
                Case "400DPI"
                    DPI400ToolstripMenuItem.Visible = False
                Case "TEXTFILTER"
                    MainMenuButton_Filter.Visible = False
                Case "AUTOCROP"
                    MainMenuButton_Autocrop.Visible = False
                Case "LASER"
                    MainMenuButton_Laser.Visible = False
                Case "LIGHT"
                    MainMenuButton_Light.Visible = False
                Case "AUTOBRIGHTNESS"
                    AutobrightnessToolstripMenuItem.Visible = False
                Case "COLOR_GROUP"
                    MainMenuButton_Colormode.Visible = False
                Case "ORIENTATION_GROUP"
                    MainMenuButton_Orientation.Visible = False
                Case "BOOKMODE"
                    BüchermodusToolStripMenuItem.Visible = False
                Case "OPTIONS"
                    MainMenuButton_Options.Visible = False
                Case "SOUND"
                    MusikEinausToolStripMenuItem.Visible = False
                Case "AUTOWHITEBALANCE"
                    AutomWeißabgleichToolStripMenuItem.Visible = False
                Case "DPIGROUP"
                    MainMenuButton_Resolution.Visible = False
                Case "MULTIDETECTION"
                    AutoCrop_On_Multi.Visible = False
                Case "FILTER0"
                    FilterOffToolstripMenuItem.Visible = False
                Case "FILTER1"
                    FilterOnToolstripMenuItem.Visible = False
                Case "FILTER2"
                    FilterOnQualityToolstripMenuItem.Visible = False
                Case "FILTER3"
                    TextAndImageFilterToolstripMenuItem.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Pushes each field of a CamMenuSettings object onto the toolbar. Each setting picks a button
    ''' icon from ImageList1 by key, and for a matched value exactly one item of its group is
    ''' checked. Values outside the handled cases leave that group's icon and checks as they were,
    ''' because the Select Case blocks have no Case Else and the If chains have no final Else. The
    ''' object is passed ByRef but is only read here.
    ''' </summary>
    Private Sub SyncSettingsToMenu(ByRef aCamSettingsObject As CamMenuSettings)
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        ' Colormode 1, 2 and 3 select the color, greyscale and black-and-white states, while a
        ' value such as 0 or 4 changes nothing in this group.
        Select Case aCamSettingsObject.Colormode
            Case 1
                MainMenuButton_Colormode.Image = ImageList1.Images.Item("color.png")
                FarbeToolStripMenuItem.Checked = True
                GraustufenToolStripMenuItem.Checked = False
                SchwarzWeißToolStripMenuItem.Checked = False
            Case 2
                MainMenuButton_Colormode.Image = ImageList1.Images.Item("greyscale.png")
                FarbeToolStripMenuItem.Checked = False
                GraustufenToolStripMenuItem.Checked = True
                SchwarzWeißToolStripMenuItem.Checked = False
            Case 3
                MainMenuButton_Colormode.Image = ImageList1.Images.Item("blackwhite.png")
                FarbeToolStripMenuItem.Checked = False
                GraustufenToolStripMenuItem.Checked = False
                SchwarzWeißToolStripMenuItem.Checked = True
        End Select

        ' Resolution 1 to 4 maps to the 100 to 400 dpi items in steps of 100; for example,
        ' Resolution 3 checks DPI300ToolstripMenuItem and shows "300dpi.png".
        Select Case aCamSettingsObject.Resolution
            Case 1
                MainMenuButton_Resolution.Image = ImageList1.Images.Item("100dpi.png")
                DPI100ToolstripMenuItem.Checked = True
                DPI200ToolstripMenuItem.Checked = False
                DPI300ToolstripMenuItem.Checked = False
                DPI400ToolstripMenuItem.Checked = False
            Case 2
                MainMenuButton_Resolution.Image = ImageList1.Images.Item("200dpi.png")
                DPI100ToolstripMenuItem.Checked = False
                DPI200ToolstripMenuItem.Checked = True
                DPI300ToolstripMenuItem.Checked = False
                DPI400ToolstripMenuItem.Checked = False
            Case 3
                MainMenuButton_Resolution.Image = ImageList1.Images.Item("300dpi.png")
                DPI100ToolstripMenuItem.Checked = False
                DPI200ToolstripMenuItem.Checked = False
                DPI300ToolstripMenuItem.Checked = True
                DPI400ToolstripMenuItem.Checked = False
            Case 4
                MainMenuButton_Resolution.Image = ImageList1.Images.Item("400dpi.png")
                DPI100ToolstripMenuItem.Checked = False
                DPI200ToolstripMenuItem.Checked = False
                DPI300ToolstripMenuItem.Checked = False
                DPI400ToolstripMenuItem.Checked = True
        End Select

        ' Each Filter value from 0 to 3 checks one of the four filter items, unchecks the other
        ' three and shows its own icon.
        Select Case aCamSettingsObject.Filter
            Case 0
                MainMenuButton_Filter.Image = ImageList1.Images.Item("_ico-tf-o.png")
                FilterOnQualityToolstripMenuItem.Checked = False
                TextAndImageFilterToolstripMenuItem.Checked = False
                FilterOnToolstripMenuItem.Checked = False
                FilterOffToolstripMenuItem.Checked = True
            Case 1
                MainMenuButton_Filter.Image = ImageList1.Images.Item("_ico-tf-f.png")
                FilterOnQualityToolstripMenuItem.Checked = True
                TextAndImageFilterToolstripMenuItem.Checked = False
                FilterOnToolstripMenuItem.Checked = False
                FilterOffToolstripMenuItem.Checked = False
            Case 2
                MainMenuButton_Filter.Image = ImageList1.Images.Item("_ico-tf-t.png")
                FilterOnQualityToolstripMenuItem.Checked = False
                TextAndImageFilterToolstripMenuItem.Checked = False
                FilterOnToolstripMenuItem.Checked = True
                FilterOffToolstripMenuItem.Checked = False
            Case 3
                MainMenuButton_Filter.Image = ImageList1.Images.Item("_ico-tf-g.png")
                FilterOnQualityToolstripMenuItem.Checked = False
                TextAndImageFilterToolstripMenuItem.Checked = True
                FilterOnToolstripMenuItem.Checked = False
                FilterOffToolstripMenuItem.Checked = False
        End Select

        ' AutoCrop values 1 and 2 share the same "on" state, 3 selects the intelligent item and
        ' any value above 3 selects the multi item; negative values match no branch.
        If aCamSettingsObject.AutoCrop = 0 Then
            MainMenuButton_Autocrop.Image = ImageList1.Images.Item("Autoscan-off.png")

            AutoCrop_Off.Checked = True
            AutoCrop_On.Checked = False
            AutoCrop_On_Intelligent.Checked = False
            AutoCrop_On_Multi.Checked = False
        ElseIf aCamSettingsObject.AutoCrop = 1 Or aCamSettingsObject.AutoCrop = 2 Then
            MainMenuButton_Autocrop.Image = ImageList1.Images.Item("Autoscan-on.png")
            AutoCrop_Off.Checked = False
            AutoCrop_On.Checked = True
            AutoCrop_On_Intelligent.Checked = False
            AutoCrop_On_Multi.Checked = False
        ElseIf aCamSettingsObject.AutoCrop = 3 Then
            MainMenuButton_Autocrop.Image = ImageList1.Images.Item("Autoscan-on-intelligent_new.png")
            AutoCrop_Off.Checked = False
            AutoCrop_On.Checked = False
            AutoCrop_On_Intelligent.Checked = True
            AutoCrop_On_Multi.Checked = False
        ElseIf aCamSettingsObject.AutoCrop > 3 Then
            MainMenuButton_Autocrop.Image = ImageList1.Images.Item("Autoscan-on-multi_new.png")
            AutoCrop_Off.Checked = False
            AutoCrop_On.Checked = False
            AutoCrop_On_Intelligent.Checked = False
            AutoCrop_On_Multi.Checked = True
        End If

        ' Laser and Light react only to 0 and 1; Light changes only its button icon and checks no
        ' menu item.
        If aCamSettingsObject.Laser = 1 Then
            MainMenuButton_Laser.Image = ImageList1.Images.Item("Laser-on.png")
            LaserOnToolstripMenuItem.Checked = True
            LaserOffToolstripMenuItem.Checked = False
        ElseIf aCamSettingsObject.Laser = 0 Then
            MainMenuButton_Laser.Image = ImageList1.Images.Item("Laser-off.png")
            LaserOnToolstripMenuItem.Checked = False
            LaserOffToolstripMenuItem.Checked = True
        End If

        If aCamSettingsObject.Light = 1 Then
            MainMenuButton_Light.Image = ImageList1.Images.Item("Light-on.png")
        ElseIf aCamSettingsObject.Light = 0 Then
            MainMenuButton_Light.Image = ImageList1.Images.Item("Light-off.png")
        End If

        ' A Brightness of exactly 65536 is treated as automatic: the auto item is checked, the
        ' slider is hidden and its Value is set to m_iInternalCurrentBrightnessValue. Any other
        ' value shows the slider without touching its Value. TrackBar.Value throws
        ' ArgumentOutOfRangeException outside Minimum..Maximum, so the stored brightness value
        ' must stay in that range.
        If aCamSettingsObject.Brightness = 65536 Then
            AutobrightnessToolstripMenuItem.Checked = True
            CtrlBrightnessTrackbar.Visible = False
            CtrlBrightnessTrackbar.Value = m_iInternalCurrentBrightnessValue
        Else
            AutobrightnessToolstripMenuItem.Checked = False
            CtrlBrightnessTrackbar.Visible = True
        End If

        ' Bookmode takes precedence over Orientation: any nonzero Bookmode shows the book icon and
        ' checks only the book item, whatever Orientation holds. With Bookmode 0, Orientation 0, 3
        ' and 1 select not-rotated, left and right, and any other value, such as 2, leaves this
        ' menu unchanged.
        If aCamSettingsObject.Bookmode = 0 Then
            Select Case aCamSettingsObject.Orientation
                Case 0
                    MainMenuButton_Orientation.Image = ImageList1.Images.Item("landscape.png")
                    NichtGedrehtToolStripMenuItem.Checked = True
                    LinksToolStripMenuItem.Checked = False
                    RechtsToolStripMenuItem.Checked = False
                    BüchermodusToolStripMenuItem.Checked = False
                Case 3
                    MainMenuButton_Orientation.Image = ImageList1.Images.Item("Portrait-left.png")
                    NichtGedrehtToolStripMenuItem.Checked = False
                    LinksToolStripMenuItem.Checked = True
                    RechtsToolStripMenuItem.Checked = False
                    BüchermodusToolStripMenuItem.Checked = False
                Case 1
                    MainMenuButton_Orientation.Image = ImageList1.Images.Item("Portrait-right.png")
                    NichtGedrehtToolStripMenuItem.Checked = False
                    LinksToolStripMenuItem.Checked = False
                    RechtsToolStripMenuItem.Checked = True
                    BüchermodusToolStripMenuItem.Checked = False
            End Select
        Else
            MainMenuButton_Orientation.Image = ImageList1.Images.Item("Bookmode.png")
            NichtGedrehtToolStripMenuItem.Checked = False
            LinksToolStripMenuItem.Checked = False
            RechtsToolStripMenuItem.Checked = False
            BüchermodusToolStripMenuItem.Checked = True
        End If

        ' Sound reacts only to 1 and 0, whereas WhiteBalance treats any positive value as on and
        ' zero or below as off.
        If aCamSettingsObject.Sound = 1 Then
            MusikEinausToolStripMenuItem.Checked = True
        ElseIf aCamSettingsObject.Sound = 0 Then
            MusikEinausToolStripMenuItem.Checked = False
        End If

        If aCamSettingsObject.WhiteBalance > 0 Then
            AutomWeißabgleichToolStripMenuItem.Checked = True
        Else
            AutomWeißabgleichToolStripMenuItem.Checked = False
        End If

        ' Runs last so that items hidden by configuration stay hidden after checks and icons have
        ' been resynced.
        SyncDisabledMenus()
    End Sub




    ''' <summary>
    ''' Shows or collapses the top row of TableLayoutPanel1, which holds ToolStrip1, by setting the
    ''' row height to 34 or 0 and toggling the toolbar's visibility. m_strAppName is stored in both
    ''' cases, so hiding the menu still updates the name.
    ''' </summary>
    <ComVisible(True)>
    Public Sub ShowMenu(ByVal bEnabled As Boolean, ByVal strAppName As String)
        '32.2.X      Anzeigen des Menüs
        '32.2.1.X    ShowMenu
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        If bEnabled = True Then
            TableLayoutPanel1.RowStyles(0).Height = 34
            ToolStrip1.Visible = True
        Else
            TableLayoutPanel1.RowStyles(0).Height = 0
            ToolStrip1.Visible = False
        End If
        m_strAppName = strAppName
    End Sub

    ''' <summary>
    ''' Collapses or restores row 3 of TableLayoutPanel1 with the same 34 and 0 heights as the menu
    ''' row; only the row height changes, and no control's Visible flag is touched.
    ''' </summary>
    <ComVisible(True)>
    Public Sub ShowContrastSlider(ByVal bEnabled As Boolean)
        '32.7.3.X    Kontrastregler anzeigen
        '32.7.3.1.X  ShowContrastSlider
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        If bEnabled = True Then
            TableLayoutPanel1.RowStyles(3).Height = 34
        Else
            TableLayoutPanel1.RowStyles(3).Height = 0
        End If
    End Sub


    ''' <summary>
    ''' Same pattern as the contrast row, applied to row 4 of TableLayoutPanel1.
    ''' </summary>
    <ComVisible(True)>
    Public Sub ShowBrightnessSlider(ByVal bEnabled As Boolean)
        ' 32.7.4.1.X   Show Brightness Slider
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        If bEnabled = True Then
            TableLayoutPanel1.RowStyles(4).Height = 34
        Else
            TableLayoutPanel1.RowStyles(4).Height = 0
        End If
    End Sub

    ''' <summary>
    ''' Asks AxCamera directly on each call rather than returning m_iInternalConnectionStatus, the
    ''' copy that ConnectionStatusChanged keeps.
    ''' </summary>
    <ComVisible(True)>
    Public Function GetConnectionStatus() As Integer
        '32.13.2.X Verbindungsstatus abfragen
        '32.13.2.1.X GetConnectionStatus

        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        Return AxCamera.GetConnectionStatus()
    End Function

    ''' <summary>
    ''' Re-raises the camera control's event as CamClosed on this control, so hosts subscribe to
    ''' CamControl rather than to AxCamera; the handlers below follow the same pattern.
    ''' </summary>
    Private Sub AxSC_MVCam11_CamClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxCamera.CamClosed
        '32.13.1.X Ausgabe der Ereignisbeschreibung
        '32.13.1.1.X CamClosed
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        RaiseEvent CamClosed()
    End Sub

    Private Sub AxSC_MVCam11_CamError(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxCamera.CamError
        ' 32.13.1.X      Ausgabe der Ereignisbeschreibung
        ' 32.13.1.2.X    CamError
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        RaiseEvent CamError()
    End Sub

    Private Sub AxSC_MVCam11_CamOpen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxCamera.CamOpen
        ' 32.13.1.X      Ausgabe der Ereignisbeschreibung
        ' 32.13.1.3.X    CamOpen
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        RaiseEvent CamOpen()
    End Sub

    ''' <summary>
    ''' Reads product ID, firmware and serial number from the camera, guarded by
    ''' m_bLastConnectedInfoRefreshed. It polls GetCameraDetails up to 10 times, sleeping 100 ms
    ''' before each call, until the product ID becomes nonzero. This can block the calling thread
    ''' for about one second. If the ID is still 0 after the tenth try, the firmware and serial
    ''' values from the last call are stored anyway.
    ''' </summary>
    Private Sub RefreshLastConnectedInfo()
        Dim _iProductID As Integer = 0
        Dim _iFirmware As Integer = 0
        Dim _iSerialnumber As Integer = 0
        Dim _iCounter As Integer = 0
        Dim _strSerialNumberString As Object
        ' The flag is set before polling, so a second call during the same connection returns at
        ' once; ConnectionStatusChanged clears it to force a fresh read.
        If Not m_bLastConnectedInfoRefreshed Then
            m_bLastConnectedInfoRefreshed = True
            ' Example: if the device reports a nonzero ID on the third call, the loop stops after
            ' about 300 ms with _iCounter at 3.
            While _iProductID = 0 And _iCounter < 10
                Threading.Thread.Sleep(100)
                _iCounter += 1
                AxCamera.GetCameraDetails(_iProductID, _iFirmware, _iSerialnumber)
            End While
            m_iSerialNumber = _iSerialnumber
            ' The serial string is returned as an Object and upper-cased with UCase before it goes
            ' into m_strInternalLastConnectedSerialNumberString.
            AxCamera.GetSerialNumberString(_strSerialNumberString)
            _strSerialNumberString = UCase(_strSerialNumberString)
            m_strInternalLastConnectedSerialNumberString = _strSerialNumberString
            m_iInternalLastConnectedFirmware = _iFirmware
            m_iInternalLastConnectedSerialNumber = _iSerialnumber
            m_strInternalLastConnectedSerialNumberString = _strSerialNumberString
        End If

    End Sub

    ''' <summary>
    ''' Forwards the progress value unchanged and, unlike most handlers here, without a WriteLog
    ''' call.
    ''' </summary>
    Private Sub AxSC_MVCam11_CaptureProgress(ByVal sender As Object, ByVal e As AxSC_MVCAM1Lib._DSC_MVCam1Events_CaptureProgressEvent) Handles AxCamera.CaptureProgress
        ' 32.13.1.X      Ausgabe der Ereignisbeschreibung
        ' 32.13.1.6.X    CaptureProgress
        ' iProgress	long [in]
        ' 32.5.3.X		Scantastenfortschritt
        ' 32.5.3.1.X		Callback function CaptureProgress
        RaiseEvent CaptureProgress(e.iProgress)
    End Sub

    ''' <summary>
    ''' Keeps the control's state in step with the camera connection. The event is raised before
    ''' m_iInternalConnectionStatus is updated, so a listener that reads that field during the event
    ''' still sees the old status.
    ''' </summary>
    Private Sub AxSC_MVCam11_ConnectionStatusChanged(ByVal sender As System.Object, ByVal e As AxSC_MVCAM1Lib._DSC_MVCam1Events_ConnectionStatusChangedEvent) Handles AxCamera.ConnectionStatusChanged

        '32.13.1.X   Ausgabe der Ereignisbeschreibung
        '32.13.1.7.X ConnectionStatusChanged(long oldStatus,long newStatus)
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        RaiseEvent ConnectionStatusChanged(e.oldStatus, e.newStatus)
        m_iInternalConnectionStatus = e.newStatus
        ' Status 3 is the only value that enables the toolbar and reads device values. Every other
        ' status takes the Else branch, which disables the toolbar and clears the connection data.
        If e.newStatus = 3 Then
            If ToolStrip1.Enabled = False Then
                ToolStrip1.Enabled = True
            End If
            ' Clearing the flag first makes RefreshLastConnectedInfo reread the details on each
            ' status-3 report, instead of keeping the values from the previous connection.
            m_bLastConnectedInfoRefreshed = False
            RefreshLastConnectedInfo()

            ' Brightness and contrast are read back from the device so the sliders show its
            ' current values; TrackBar.Value throws if a returned value lies outside the slider's
            ' Minimum..Maximum.
            m_iBrightnessWish = AxCamera.GetBrightness()
            CtrlBrightnessTrackbar.Value = m_iBrightnessWish


            CtrlContrastTrackbar1.Value = AxCamera.GetContrast()


            ' Laser and LED states are written into m_CamMenuUserSettings while holding
            ' m_objSyncLockCamMenuUserSettings, so these writes do not interleave with other code
            ' that locks the same object. The icons are updated from the same reads, and any
            ' status other than 1 counts as off.
            SyncLock m_objSyncLockCamMenuUserSettings
                If AxCamera.GetLaserStatus() = 1 Then
                    m_CamMenuUserSettings.Laser = 1
                    MainMenuButton_Laser.Image = ImageList1.Images.Item("Laser-on.png")
                Else
                    m_CamMenuUserSettings.Laser = 0
                    MainMenuButton_Laser.Image = ImageList1.Images.Item("Laser-off.png")
                End If

                If AxCamera.GetLEDStatus() = 1 Then
                    m_CamMenuUserSettings.Light = 1
                    MainMenuButton_Light.Image = ImageList1.Images.Item("Light-on.png")
                Else
                    m_CamMenuUserSettings.Light = 0
                    MainMenuButton_Light.Image = ImageList1.Images.Item("Light-off.png")
                End If

            End SyncLock

        Else
            ' Clears the stored serial data and turns a Bookmode of 1 back to 0, so the settings
            ' no longer hold book mode once the status leaves 3.
            m_bWithAutoCropEvent = False
            m_strInternalLastConnectedSerialNumberString = ""
            If ToolStrip1.Enabled = True Then
                ToolStrip1.Enabled = False
            End If
            m_iSerialNumber = 0
            SyncLock m_objSyncLockCamMenuUserSettings
                If m_CamMenuUserSettings.Bookmode = 1 Then
                    m_CamMenuUserSettings.Bookmode = 0
                End If
            End SyncLock
        End If
        ' Runs after either branch, so it sees the updated toolbar state, settings and serial
        ' data.
        CheckCamLimitations()
    End Sub

    Private Sub AxSC_MVCam11_Initialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxCamera.Initialized
        ' 32.13.1.X      Ausgabe der Ereignisbeschreibung
        ' 32.13.1.8.X    Initialized
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        RaiseEvent Initialized()
    End Sub

    Private Sub AxSC_MVCam11_LiveStreamOff(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxCamera.LiveStreamOff
        '32.13.1.X    Ausgabe der Ereignisbeschreibung
        '32.13.1.9.X  LiveStreamOff
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        RaiseEvent LiveStreamOff()
    End Sub

    Private Sub AxSC_MVCam11_LiveStreamOn(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxCamera.LiveStreamOn
        '32.13.1.X    Ausgabe der Ereignisbeschreibung
        '32.13.1.10.X LiveStreamOn
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        RaiseEvent LiveStreamOn()
    End Sub

    ''' <summary>
    ''' The mouse button and coordinates are passed through exactly as the camera control reports
    ''' them, without a WriteLog call.
    ''' </summary>
    Private Sub AxSC_MVCam11_MouseDownEvent(ByVal sender As Object, ByVal e As AxSC_MVCAM1Lib._DSC_MVCam1Events_MouseDownEvent) Handles AxCamera.MouseDownEvent
        ' 32.13.1.X      Ausgabe der Ereignisbeschreibung
        ' 32.13.1.12.X   MouseDownEvent(long button, long x, long y)

        RaiseEvent CamMouseDown(e.button, e.x, e.y)
    End Sub

    Private Sub AxSC_MVCam11_MouseUpEvent(ByVal sender As Object, ByVal e As AxSC_MVCAM1Lib._DSC_MVCam1Events_MouseUpEvent) Handles AxCamera.MouseUpEvent
        ' 32.13.1.X      Ausgabe der Ereignisbeschreibung
        ' 32.13.1.13.X   MouseUpEvent(long button, long x, long y)
        RaiseEvent CamMouseUp(e.button, e.x, e.y)
    End Sub

    Private Sub AxSC_MVCam11_NewObjectDetected(ByVal sender As Object, ByVal e As AxSC_MVCAM1Lib._DSC_MVCam1Events_NewObjectDetectedEvent) Handles AxCamera.NewObjectDetected
        ' 32.13.1.14.X   NewObjectDetected();
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        RaiseEvent NewObjectDetected(e.status, e.objCounter, e.autoBrightnessSteadyState, e.numValidCorners)
    End Sub


    ''' <summary>
    ''' Passes on only the file name. The memory variants below hand the image pointer, width,
    ''' heigth, bit depth and handled flag straight to listeners, and the second variant also adds
    ''' dPI.
    ''' </summary>
    Private Sub AxSC_MVCam11_NotifyImageReady(ByVal sender As Object, ByVal e As AxSC_MVCAM1Lib._DSC_MVCam1Events_NotifyImageReadyEvent) Handles AxCamera.NotifyImageReady
        '32.5.1.8.X     Callback function NotifyImageReady
        '32.13.1.X      Ausgabe der Ereignisbeschreibung
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        RaiseEvent NotifyImageReady(e.fileName)
    End Sub

    Private Sub AxSC_MVCam11_NotifyImageReadyOnMemory(ByVal sender As Object, ByVal e As AxSC_MVCAM1Lib._DSC_MVCam1Events_NotifyImageReadyOnMemoryEvent) Handles AxCamera.NotifyImageReadyOnMemory
        ' 32.5.5.1.X   NotifyImageReadyOnMemory
        '32.13.1.X    Ausgabe der Ereignisbeschreibung
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        RaiseEvent NotifyImageReadyOnMemory(e.pImg, e.width, e.heigth, e.bitperpixel, e.handled)
    End Sub

    Private Sub AxSC_MVCam11_NotifyImageReadyOnMemory2(ByVal sender As Object, ByVal e As AxSC_MVCAM1Lib._DSC_MVCam1Events_NotifyImageReadyOnMemory2Event) Handles AxCamera.NotifyImageReadyOnMemory2
        ' 32.5.5.1.1.X   NotifyImageReadyOnMemory2
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)

        RaiseEvent NotifyImageReadyOnMemory2(e.pImg, e.width, e.heigth, e.bitperpixel, e.dPI, e.handled)
    End Sub

    Private Sub AxSC_MVCam11_ReRegisterUserLicence(ByVal sender As Object, ByVal e As AxSC_MVCAM1Lib._DSC_MVCam1Events_ReRegisterUserLicenceEvent) Handles AxCamera.ReRegisterUserLicence
        ' 32.13.1.16.X   ReRegisterUserLicence
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        RaiseEvent ReRegisterUserLicence(e.status)
    End Sub

    ''' <summary>
    ''' Passes the new BackColor to the camera control through three SetSpecialFeatures calls, one
    ''' per channel, each with a value from 0 to 255. For example, a BackColor of RGB(240, 240, 240)
    ''' sends 240 under each of the codes 4000, 4001 and 4002.
    ''' </summary>
    Private Sub CamControl_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged
        WriteLog(Reflection.MethodBase.GetCurrentMethod.Name)
        AxCamera.SetSpecialFeatures(4000, CInt(BackColor.R))
        AxCamera.SetSpecialFeatures(4001, CInt(BackColor.G))
        AxCamera.SetSpecialFeatures(4002, CInt(BackColor.B))
    End Sub

End Class
