' Exposes COM-visible entry points on CamControl that a host calls to drive the camera and its
' menu. Some methods pass straight through to AxCamera under m_objSyncLockOCXCall, which makes
' concurrent callers take turns at the camera control. Other methods only record values in
' m_CamMenuUserSettings under m_objSyncLockCamMenuUserSettings and update the matching menu
' controls, without calling AxCamera themselves. The getters for the last connected camera return
' cached fields. CheckCamLimitations reads the cached serial number string to classify the camera,
' then adjusts menu items and stored settings, and it does nothing until m_bCamInitialized is set.
Imports System.IO.IsolatedStorage
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Reflection

Partial Public Class CamControl
    Inherits UserControl


#Region "MVCam Functionality Implementation (Reverse)"



    '-- SC_MVCam_11.ocx

    <ComVisible(True)>
    Public Sub SetAutoDetectionPauseObj(width As Integer, height As Integer, tolerance As Integer)
        ' Each method here first logs its own name through reflection, so the log shows every host
        ' call in the order it arrived.
        WriteLog(MethodBase.GetCurrentMethod.Name)
        ' The camera call is made inside m_objSyncLockOCXCall, the same lock every other
        ' pass-through here takes around AxCamera.
        SyncLock m_objSyncLockOCXCall
            AxCamera.SetAutoDetectionPauseObj(width, height, tolerance)
        End SyncLock
    End Sub


    '-- Menu Useraktion entgegennehmen
    <ComVisible(True)>
    Public Sub SetBrightness(brightness As Integer)
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.Brightness = brightness     '-- Einstellung in Settings sichern
            ' Values of 28 and above are stored but not shown on the trackbar. For example, 65536
            ' goes into the settings while the trackbar keeps its previous position, and
            ' SetBrightnessDelta then treats 65536 as a special case.
            If brightness < 28 Then
                CtrlBrightnessTrackbar.Value = brightness   '-- Menu darstellung
            End If
        End SyncLock

    End Sub


    <ComVisible(True)>
    Public Function GetAutobrightnessSteadyState() As Integer
        WriteLog(MethodBase.GetCurrentMethod.Name)
        ' Until the camera is initialized, 0 is returned and AxCamera is not asked.
        If m_bCamInitialized = True Then
            Return AxCamera.GetAutoBrightnessSteadyState()
        Else
            Return 0
        End If
    End Function


    <ComVisible(True)>
    Public Sub SetBrightnessDelta(iDelta As Integer)
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings

        '-- X kann nur inkrementell vorhanden sein. 
        '-- Es wird inkrementell gerechnet und gesetzt.

        Dim iTmpBrightness As Integer = CtrlBrightnessTrackbar.Value

        ' The delta normally starts from the trackbar position. When the stored brightness is
        ' 65536, which the trackbar never shows, it starts from m_iInternalCurrentBrightnessValue
        ' instead. Example: stored 65536, internal value 10 and delta +3 give 13.
        If m_CamMenuUserSettings.Brightness = 65536 Then
            iTmpBrightness = m_iInternalCurrentBrightnessValue
        End If

        ' The result is kept between 1 and 27. Example: from 25 with +5 it becomes 27, and from 3
        ' with -5 it becomes 1. A delta of 0 changes nothing; the trackbar is only rewritten for values below 28.
        If iDelta > 0 Then
            If iTmpBrightness + iDelta < 28 Then
                m_CamMenuUserSettings.Brightness = iTmpBrightness + iDelta
            Else
                m_CamMenuUserSettings.Brightness = 27
            End If
        End If

        If iDelta < 0 Then
            If iTmpBrightness + iDelta < 1 Then
                m_CamMenuUserSettings.Brightness = 1
            Else
                m_CamMenuUserSettings.Brightness = iTmpBrightness + iDelta
            End If
        End If

        If m_CamMenuUserSettings.Brightness < 28 Then
            CtrlBrightnessTrackbar.Value = m_CamMenuUserSettings.Brightness
        End If

        End SyncLock
    End Sub

    <ComVisible(True)>
    Public Sub SetColorMode(colormode As Integer)
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.Colormode = colormode     '-- Einstellung in Settings sichern
        End SyncLock
    End Sub

    <ComVisible(True)>
    Public Sub SetContrast(Value As Integer)
        WriteLog(MethodBase.GetCurrentMethod.Name)
        ' Contrast is clamped to 0..100 before it is stored, so 150 becomes 100 and -5 becomes 0.
        ' The trackbar update below runs outside the settings lock.
        If Value < 0 Then
            Value = 0
        End If
        If Value > 100 Then
            Value = 100
        End If
        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.Contrast = Value      '-- Einstellung in Settings sichern
        End SyncLock
        CtrlContrastTrackbar1.Value = Value             '-- Menu darstellung
    End Sub

    <ComVisible(True)>
    Public Sub SetLensZoom(Value As Integer)
        ' Only logs the call; the zoom value is not used.
        WriteLog(MethodBase.GetCurrentMethod.Name)
    End Sub

    <ComVisible(True)>
    Public Sub SetLightProfile(iLightProfile As Integer)
        ' Only logs the call; the profile value is not used.
        WriteLog(MethodBase.GetCurrentMethod.Name)
        'deprecated since sceye v1.0.0.0 (last release with 'cam_menu')
    End Sub


    '-- SC_MVCam_11.ocx

    <ComVisible(True)>
    Public Function SetSaveAddParam(iSetSaveAddParam As Integer) As Integer
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings

            Dim iCompression As Integer
            ' The low four bits hold the compression, 0..15, and only 0..10 is stored. Example: 44
            ' And 15 = 12, so compression stays unchanged, while bit 32 of 44 is set and bit 64 is
            ' clear, which gives Filter 1.
            iCompression = iSetSaveAddParam And 15  'iCompression = 1 bis 10 , sonst 0 (=unkorrigert)

            If 0 <= iCompression And iCompression <= 10 Then
                'OK
                m_CamMenuUserSettings.Compression = iCompression
            End If

            ' Bits 32 and 64 choose the filter. The four branches cover each combination exactly
            ' once, so Filter always ends as 0..3 with its matching button icon. Example: 96 sets
            ' both bits and gives Filter 3.
            If ((iSetSaveAddParam And 32) = 32) And ((iSetSaveAddParam And 64) = 0) Then
                'OK
                '-- Invert Filter 
                m_CamMenuUserSettings.Filter = 1
                MainMenuButton_Filter.Image = ImageList1.Images("_ico-tf-f.png")
            End If

            If ((iSetSaveAddParam And 32) = 0) And ((iSetSaveAddParam And 64) = 64) Then
                'OK
                '-- counterchange-Filter 
                m_CamMenuUserSettings.Filter = 2
                MainMenuButton_Filter.Image = ImageList1.Images("_ico-tf-t.png")
            End If

            If ((iSetSaveAddParam And 32) = 32) And ((iSetSaveAddParam And 64) = 64) Then
                'OK
                '-- Invert & counterchange-Filter 
                m_CamMenuUserSettings.Filter = 3
                MainMenuButton_Filter.Image = ImageList1.Images("_ico-tf-g.png")
            End If

            If ((iSetSaveAddParam And 32) = 0) And ((iSetSaveAddParam And 64) = 0) Then
                'OK
                '-- kein Filter 
                m_CamMenuUserSettings.Filter = 0
                MainMenuButton_Filter.Image = ImageList1.Images("_ico-tf-o.png")
            End If

        End SyncLock

        ' 0 is returned whether or not the compression value was accepted.
        Return 0
    End Function


    <ComVisible(True)>
    Public Function SetSaveColorMode(iSaveColorMode As Integer) As Integer
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockOCXCall
            ' The Return inside SyncLock releases the lock on exit, and the AxCamera result is
            ' passed back unchanged.
            Return AxCamera.SetSaveColorMode(iSaveColorMode)
        End SyncLock
    End Function


    <ComVisible(True)>
    Public Function SetSaveDPI(iSaveDPI As Integer) As Integer
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings
            ' DPI is mapped to resolution codes 1..4. Any other value, such as 150 or 600, falls
            ' back to 3, the same as 300. The function always returns 0.
            Select Case iSaveDPI
                Case 100
                    m_CamMenuUserSettings.Resolution = 1
                Case 200
                    m_CamMenuUserSettings.Resolution = 2
                Case 300
                    m_CamMenuUserSettings.Resolution = 3
                Case 400
                    m_CamMenuUserSettings.Resolution = 4
                Case Else
                    m_CamMenuUserSettings.Resolution = 3
            End Select
        End SyncLock
        Return 0
    End Function


    <ComVisible(True)>
    Public Sub SetSpecialFeatures(index As Long, Value As Long)
        WriteLog(MethodBase.GetCurrentMethod.Name)
        ' Indexes 11, 13, 200, 7000, 7001, 8000 and 20000 are handled by the control itself, and
        ' every other index goes to AxCamera. CInt narrows the Long arguments and throws
        ' OverflowException outside the Integer range.
        If index <> 11 And index <> 13 And index <> 200 And index <> 20000 And index <> 7000 And index <> 7001 And index <> 8000 Then
            SyncLock m_objSyncLockOCXCall
                AxCamera.SetSpecialFeatures(CInt(index), CInt(Value))
            End SyncLock
        ElseIf index = 11 Then          'SC_Set_Geraeusch=11
            ' Any nonzero value counts as on; for example, 5 stores Sound 1. Book mode below
            ' follows the same rule.
            If Value = 0 Then           'OFF
                SyncLock m_objSyncLockCamMenuUserSettings
                    m_CamMenuUserSettings.Sound = 0
                End SyncLock
            Else                        'ON
                SyncLock m_objSyncLockCamMenuUserSettings
                    m_CamMenuUserSettings.Sound = 1
                End SyncLock
            End If
        ElseIf index = 13 Then          'SC_Set_BuchModus=13
            If Value = 0 Then           'aus
                SyncLock m_objSyncLockCamMenuUserSettings
                    m_CamMenuUserSettings.Bookmode = 0
                End SyncLock
            Else                        'an
                SyncLock m_objSyncLockCamMenuUserSettings
                    m_CamMenuUserSettings.Bookmode = 1
                End SyncLock
            End If
        ElseIf index = 200 Then         'SC_Set_Custom_Weißabgleich=200
            If Value = 0 Then           'OFF
                ' The menu item's Tag and Checked mirror the state, but the stored white balance
                ' is 0 or 2, never 1.
                AutomWeißabgleichToolStripMenuItem.Tag = 0
                AutomWeißabgleichToolStripMenuItem.Checked = False
                SyncLock m_objSyncLockCamMenuUserSettings
                    m_CamMenuUserSettings.WhiteBalance = 0
                End SyncLock
            Else                        'ON
                AutomWeißabgleichToolStripMenuItem.Tag = 1
                AutomWeißabgleichToolStripMenuItem.Checked = True
                SyncLock m_objSyncLockCamMenuUserSettings
                    m_CamMenuUserSettings.WhiteBalance = 2
                End SyncLock
            End If

        ElseIf index = 7000 Then            '-- Extended Functions
            ' Index 7000 stores the requested brightness and 7001 switches the light. Both then
            ' call DoSyncSettings and return at once.
            m_iBrightnessWish = CInt(Value)
            DoSyncSettings()
            Exit Sub


        ElseIf index = 7001 Then
            LightSwitch(CInt(Value))
            DoSyncSettings()
            Exit Sub


        ElseIf index = 8000 Then
            If Value = 0 Then
                ' Any nonzero value docks to the top; 0 clears the flag.
                m_bDockTop = False
            Else
                m_bDockTop = True
            End If

        ElseIf index = 20000 Then
            If Value = 0 Then
                ' Only the value 0 has an effect here. Nonzero values leave
                ' m_bDisableSetMenuWidthOnResizeEvents as it is, so this index cannot clear it
                ' again.
                m_bDisableSetMenuWidthOnResizeEvents = True
            End If

        End If
    End Sub

    <ComVisible(True)>
    Public Sub StartLive()

        WriteLog(MethodBase.GetCurrentMethod.Name)
        ' AxCamera.StartLive is bracketed by DoSyncSettings on both sides, each with message
        ' pumping and 60 ms pauses, which is about 240 ms of sleep on the calling thread.
        ' Exceptions from StartLive are caught and dropped, so the second DoSyncSettings runs
        ' either way.
        Application.DoEvents()
        Thread.Sleep(60)
        Me.DoSyncSettings()
        Application.DoEvents()
        Thread.Sleep(60)
        SyncLock m_objSyncLockOCXCall
            Try
                AxCamera.StartLive()
            Catch ex As Exception
            End Try
        End SyncLock
        Application.DoEvents()
        Thread.Sleep(60)
        Me.DoSyncSettings()
        Application.DoEvents()
        Thread.Sleep(60)
    End Sub

    <ComVisible(True)>
    Public Sub StopLive()
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockOCXCall
            AxCamera.StopLive()
        End SyncLock
    End Sub


    '--
    '-- getCameraDetails
    <ComVisible(True)>
    Public Sub GetCameraDetails(ByRef P_ID As Integer, ByRef firmware As Integer, ByRef serialnumber As Integer)
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockOCXCall
            ' The ByRef arguments are filled by AxCamera and flow back to the caller.
            AxCamera.GetCameraDetails(P_ID, firmware, serialnumber)
        End SyncLock

    End Sub


    '-- SC_MVCam_11.ocx

    <ComVisible(True)>
    Public Function SetSelection(left As Short, right As Short, top As Short, bottom As Short) As Integer
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockOCXCall
            Return AxCamera.SetSelection(left, right, top, bottom)
        End SyncLock
    End Function


    <ComVisible(True)>
    Public Sub SetShutterWidth(iValue As Short)
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockOCXCall
            AxCamera.SetShutterWidth(iValue)
        End SyncLock
    End Sub


    <ComVisible(True)>
    Public Sub SetAutoDetectionSensibility(iSensibility As Integer)
        WriteLog(MethodBase.GetCurrentMethod.Name)
        ' Only sensibility values 1..20 are forwarded; 0 or 21, for example, are ignored without
        ' any error.
        If iSensibility > 0 And iSensibility <= 20 Then
            SyncLock m_objSyncLockOCXCall
                AxCamera.SetAutoDetectionSensibility(iSensibility)
            End SyncLock
        End If
    End Sub

    <ComVisible(True)>
    Public Function GetAutoDetectionSensibility() As Integer
        WriteLog(MethodBase.GetCurrentMethod.Name)
        Dim iSensibility As Integer = 0
        SyncLock m_objSyncLockOCXCall
            iSensibility = AxCamera.GetAutoDetectionSensibility()
        End SyncLock
        Return iSensibility
    End Function


    '-- Eigene Funktionen 

    <ComVisible(True)>
    Public Sub SetAppName(strAppName As String)
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings

            ' The name is kept in two places: in the settings object under the lock and in
            ' m_strAppName outside it.
            m_CamMenuUserSettings.AppName = strAppName

        End SyncLock
        m_strAppName = strAppName
    End Sub

    <ComVisible(True)>
    Public Function GetLaserStatus() As Integer
        WriteLog(MethodBase.GetCurrentMethod.Name)
        ' The status value from AxCamera is returned as it is.
        Return AxCamera.GetLaserStatus()
    End Function

    <ComVisible(True)>
    Public Function GetLEDStatus() As Integer
        WriteLog(MethodBase.GetCurrentMethod.Name)
        Return AxCamera.GetLEDStatus()
    End Function

    <ComVisible(True)>
    Public Sub LEDSwitch(status As Integer)
        WriteLog(MethodBase.GetCurrentMethod.Name)
        ' This goes through the same LightSwitch path as SetSpecialFeatures index 7001, but
        ' DoSyncSettings is not called afterwards.
        LightSwitch(status)

    End Sub

    <ComVisible(True)>
    Public Sub SetMenuFontSize(iFontSize As Integer)
        WriteLog(MethodBase.GetCurrentMethod.Name)
    End Sub

    <ComVisible(True)>
    Public Function GetSerialNumberString() As String
        WriteLog(MethodBase.GetCurrentMethod.Name)
        ' A Nothing serial string comes back as an empty string, so COM callers always receive a
        ' String. GetLastConnectedSerialNumberString returns the same field in the same way.
        If Not (m_strInternalLastConnectedSerialNumberString Is Nothing) Then
            Return m_strInternalLastConnectedSerialNumberString
        Else
            Return ""
        End If
    End Function


    <ComVisible(True)>
    Public Function GetLastConnectedSerialNumber() As Integer
        WriteLog(MethodBase.GetCurrentMethod.Name)
        ' Returns the value cached from the last connection, without querying AxCamera.
        Return m_iInternalLastConnectedSerialNumber
    End Function

    <ComVisible(True)>
    Public Function GetLastConnectedFirmware() As Integer
        WriteLog(MethodBase.GetCurrentMethod.Name)
        Return m_iInternalLastConnectedFirmware
    End Function

    <ComVisible(True)>
    Public Function GetLastConnectedSerialNumberString() As String
        WriteLog(MethodBase.GetCurrentMethod.Name)

        If Not (m_strInternalLastConnectedSerialNumberString Is Nothing) Then
            Return m_strInternalLastConnectedSerialNumberString
        Else
            Return ""
        End If

    End Function

    <ComVisible(True)>
    Public Function GetAutoDetection() As Integer
        WriteLog(MethodBase.GetCurrentMethod.Name)
        Dim iLocalReturnValue As Integer = 0
        ' Returns 0 until the camera is initialized.
        If m_bCamInitialized = True Then
            iLocalReturnValue = AxCamera.GetAutoDetection()
        End If
        Return iLocalReturnValue
    End Function


    ''' <summary>
    ''' Classifies the camera from a 16-character serial string. Characters at offsets 9 and 10
    ''' equal to 70, 71 or 72 mark an A3 camera. The prefixes SC_51G, SC_51M, SC_52G and SC_52M mark
    ''' MonoPro, and SC_51S or SC_52S mark ColorModeFive. A string of any other length leaves all
    ''' three flags false.
    ''' </summary>
    Private Sub CheckCamLimitations()
        WriteLog(MethodBase.GetCurrentMethod.Name)
        'Cam Generations
        'A3 = pid  70  71  72
        'MP = "SC_51G" "SC_51M" "SC_52M" "SC_52G"
        'LT = all others

        If m_bCamInitialized Then
            Dim A3Cam As Boolean = False
            Dim MonoPro As Boolean = False
            Dim ColorModeFive As Boolean = False

            If m_strInternalLastConnectedSerialNumberString IsNot Nothing Then
                Try
                    Dim strSerialNumber As String = m_strInternalLastConnectedSerialNumberString
                    If strSerialNumber.Length = 16 Then
                        Select Case strSerialNumber.Substring(9, 2)
                        Case "70", "71", "72"
                            A3Cam = True
                        End Select
                        '-- 5MP Color
                        If strSerialNumber.StartsWith("SC_51G") Or strSerialNumber.StartsWith("SC_51M") Or strSerialNumber.StartsWith("SC_52G") Or strSerialNumber.StartsWith("SC_52M") Then
                            MonoPro = True
                        ElseIf strSerialNumber.StartsWith("SC_51S") Or strSerialNumber.StartsWith("SC_52S") Then
                            ColorModeFive = True
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If

            ' A3 cameras lose the 400 DPI item, which is both hidden and disabled. The orientation
            ' button is shown, and a stored resolution of 4 drops to 3.
            If A3Cam = True Then
                m_iInternalA3Cam = 1
                'OK
                '-- 400DPI entfernen
                If DPI400ToolstripMenuItem.Visible = True Then
                    DPI400ToolstripMenuItem.Visible = False
                End If
                '-- unter 400DPI orientation zulassen
                If MainMenuButton_Orientation.Visible = False Then
                    MainMenuButton_Orientation.Visible = True
                End If
                '-- unter 400Dpi ist button alle bilder zu drehen gesperrt
                If DPI400ToolstripMenuItem.Enabled = True Then
                    DPI400ToolstripMenuItem.Enabled = False
                End If
                SyncLock m_objSyncLockCamMenuUserSettings
                    '-- falls aufloesung auf 400 blieb, zurücksetzen
                    If m_CamMenuUserSettings.Resolution = 4 Then
                        m_CamMenuUserSettings.Resolution = 3
                    End If
                End SyncLock
            Else
                m_iInternalA3Cam = 0
                'Wenn aus A3 gewechselt, 400DPI entsperren
                If DPI400ToolstripMenuItem.Visible = False And Not m_colDisabledMenuItemList.Contains("400DPI") Then
                    DPI400ToolstripMenuItem.Visible = True
                End If
                ' ColorModeFive cameras disable 400 DPI and the text-and-image filter. Resolution
                ' 4 becomes 3, and Filter 3, the combined filter from SetSaveAddParam, becomes 2.
                If ColorModeFive Then
                    'OK
                    If DPI400ToolstripMenuItem.Enabled = True Then
                        DPI400ToolstripMenuItem.Enabled = False
                    End If
                    SyncLock m_objSyncLockCamMenuUserSettings
                        If m_CamMenuUserSettings.Resolution = 4 Then
                            m_CamMenuUserSettings.Resolution = 3
                        End If
                    End SyncLock

                    If TextAndImageFilterToolstripMenuItem.Enabled = True Then
                        TextAndImageFilterToolstripMenuItem.Enabled = False
                    End If
                    SyncLock m_objSyncLockCamMenuUserSettings
                        If m_CamMenuUserSettings.Filter = 3 Then
                            m_CamMenuUserSettings.Filter = 2
                        End If
                    End SyncLock


                Else
                    ' Other cameras re-enable both items, which undoes the ColorModeFive
                    ' restrictions after the camera changes.
                    If DPI400ToolstripMenuItem.Enabled = False Then
                        DPI400ToolstripMenuItem.Enabled = True
                    End If
                    If TextAndImageFilterToolstripMenuItem.Enabled = False Then
                        TextAndImageFilterToolstripMenuItem.Enabled = True
                    End If
                End If
                '-- orientation sperren
                If MainMenuButton_Orientation.Visible = True Then
                    MainMenuButton_Orientation.Visible = False
                End If
            End If

            ' MonoPro disables the color item and turns colormode 1 into 2. The cached 0/1 flag
            ' records the result.
            If MonoPro Then
                If FarbeToolStripMenuItem.Enabled = True Then
                    FarbeToolStripMenuItem.Enabled = False
                End If
                SyncLock m_objSyncLockCamMenuUserSettings
                    If m_CamMenuUserSettings.Colormode = 1 Then
                        m_CamMenuUserSettings.Colormode = 2
                    End If
                End SyncLock
                m_iInternalMonoPro = 1
            Else
                If FarbeToolStripMenuItem.Enabled = False Then
                    FarbeToolStripMenuItem.Enabled = True
                End If
                m_iInternalMonoPro = 0

            End If

            If ColorModeFive Then
                ' m_iInternal5MP mirrors ColorModeFive as 0 or 1, alongside m_iInternalA3Cam and
                ' m_iInternalMonoPro.
                m_iInternal5MP = 1
            Else
                m_iInternal5MP = 0
            End If

            '-- Wenn cam in A3 muss trotzdem aktualisiert wieder auf 400dpi erlaubt (resolution) muss von a3 auf maximal 300DPI runter
            SyncLock m_objSyncLockCamMenuUserSettings
                ' This final pass repeats the A3 resolution cap. It also resets any nonzero
                ' orientation to 0 on non-A3 cameras, which matches the orientation button being
                ' hidden for them.
                If m_CamMenuUserSettings.Resolution = 4 And A3Cam Then
                    m_CamMenuUserSettings.Resolution = 3
                End If
                If m_CamMenuUserSettings.Orientation <> 0 And Not A3Cam Then
                    'OK
                    m_CamMenuUserSettings.Orientation = 0
                End If
            End SyncLock

        End If

    End Sub

#End Region

End Class
