Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.Reflection
Imports System.Runtime.InteropServices

Partial Public Class CamControl
    Inherits UserControl


#Region "Multi Language"

    ''' <summary>
    ''' Reload language (when e.g. language registry setting was changed)
    ''' </summary>
    ''' <remarks>
    ''' OCX needs to be loaded again
    ''' </remarks>
    <ComVisible(True)>
    Public Sub ReloadLanguage()
        WriteLog(MethodBase.GetCurrentMethod.Name)
        Dim RegKey As RegistryKey
        ' If the language key is missing, nothing changes and all texts keep their current values.
        RegKey = Registry.CurrentUser.OpenSubKey(m_strRegistryKey_Language)
        If Not (RegKey Is Nothing) Then
            'tooltips and menus
            MainMenuButton_Colormode.ToolTipText = CType(RegKey.GetValue("SCMenu2OCX1", "Color mode"), String)
            MainMenuButton_Resolution.ToolTipText = CType(RegKey.GetValue("SCMenu2OCX2", "Resolution"), String)
            MainMenuButton_Filter.ToolTipText = CType(RegKey.GetValue("SCMenu2OCX3", "Textfilter"), String)
            MainMenuButton_Laser.ToolTipText = CType(RegKey.GetValue("SCMenu2OCX4", "Laser"), String)
            MainMenuButton_Light.ToolTipText = CType(RegKey.GetValue("SCMenu2OCX5", "Light"), String)
            MainMenuButton_Autocrop.ToolTipText = CType(RegKey.GetValue("SCMenu2OCX6", "Auto crop on/off"), String)
            AutoCrop_Off.Text = CType(RegKey.GetValue("SCMenu2OCX61", "Auto crop off"), String)
            AutoCrop_On.Text = CType(RegKey.GetValue("SCMenu2OCX62", "Auto crop on"), String)
            AutoCrop_On_Intelligent.Text = CType(RegKey.GetValue("SCMenu2OCX63", "Auto crop on with intelligent border removal"), String)
            AutoCrop_On_Multi.Text = CType(RegKey.GetValue("SCMenu2OCX64", "Multi-Detection"), String)
            MainMenuButton_Orientation.ToolTipText = CType(RegKey.GetValue("SCMenu2OCX7", "orientation and book mode"), String)
            MainMenuButton_Options.ToolTipText = CType(RegKey.GetValue("SCMenu2OCX8", "Options"), String)
            FarbeToolStripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX11", "Color"), String)
            GraustufenToolStripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX12", "Grayscale"), String)
            SchwarzWeißToolStripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX13", "Black and White"), String)
            DPI100ToolstripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX21", "100 dpi"), String)
            DPI200ToolstripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX22", "200 dpi"), String)
            DPI300ToolstripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX23", "300 dpi"), String)
            DPI400ToolstripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX24", "400 dpi"), String)
            FilterOnToolstripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX31", "Textfilter (fast)"), String)
            FilterOffToolstripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX32", "Textfilter off"), String)
            FilterOnQualityToolstripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX33", "Textfilter (quality)"), String)
            TextAndImageFilterToolstripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX34", "Text&Image filter (slow)"), String)
            LaserOnToolstripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX41", "Laser on"), String)
            LaserOffToolstripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX42", "Laser off"), String)
            NichtGedrehtToolStripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX71", "not rotated"), String)
            LinksToolStripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX72", "90° left"), String)
            RechtsToolStripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX73", "90° right"), String)
            BüchermodusToolStripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX74", "Bookmode"), String)
            AutobrightnessToolstripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX81", "Autobrightness on/off"), String)
            MusikEinausToolStripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX82", "Music on/off"), String)
            AutomWeißabgleichToolStripMenuItem.Text = CType(RegKey.GetValue("SCMenu2OCX83", "autom. white balance"), String)
            'contrasttrackbar
            CtrlContrastTrackbar1.TrackbarLeftText = CType(RegKey.GetValue("SCMenu2OCX90", "original"), String)
            CtrlContrastTrackbar1.TrackbarCenterText = CType(RegKey.GetValue("SCMenu2OCX91", ""), String)
            CtrlContrastTrackbar1.TrackbarRightText = CType(RegKey.GetValue("SCMenu2OCX92", "clean"), String)
            ' The key is closed only inside this branch, because it was opened only when it is not
            ' Nothing.
            RegKey.Close()
        End If
    End Sub

#End Region

#Region "MenuItem-Event-Handler"

    'screen orientation

    Private Sub NichtGedrehtToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NichtGedrehtToolStripMenuItem.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        'INPUT: no orientation, no bookmode
        SyncLock m_objSyncLockCamMenuUserSettings
            ' Orientation and bookmode are exclusive, so each handler here writes both fields in
            ' one locked block. Orientation 0 means none, 3 counter-clockwise, 1 clockwise.
            m_CamMenuUserSettings.Orientation = 0
            'instantly disable all other exclusive settings
            m_CamMenuUserSettings.Bookmode = 0
        End SyncLock
        'OUTPUT: Screen rendering -> Internal state is changed to no orientation, no bookmode
    End Sub
    Private Sub LinksToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinksToolStripMenuItem.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        'INPUT: orientation counter-clockwise, no bookmode
        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.Orientation = 3
            'instantly disable all other exclusive settings
            m_CamMenuUserSettings.Bookmode = 0
        End SyncLock
        'OUTPUT: Screen rendering -> Internal state is changed to orientation counter-clockwise, no bookmode
    End Sub
    Private Sub RechtsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RechtsToolStripMenuItem.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        'INPUT: orientation clockwise, no bookmode
        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.Orientation = 1
            'instantly disable all other exclusive settings
            m_CamMenuUserSettings.Bookmode = 0
        End SyncLock
        'OUTPUT: Screen rendering -> Internal state is changed to orientation clockwise, no bookmode
    End Sub
    Private Sub BüchermodusToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BüchermodusToolStripMenuItem.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        'INPUT: no orientation, Bookmode
        SyncLock m_objSyncLockCamMenuUserSettings
            'instantly disable all other exclusive settings
            m_CamMenuUserSettings.Orientation = 0
            ' Bookmode is set only together with orientation 0.
            m_CamMenuUserSettings.Bookmode = 1
        End SyncLock
        'OUTPUT: Screen rendering -> Internal state is changed to no orientation, Bookmode
    End Sub

    'additional options

    Private Sub AutomWeißabgleichToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutomWeißabgleichToolStripMenuItem.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        'INPUT: If current auto white balance setting is off ( m_CamMenuUserSettings.WhiteBalance = 0 ) then set auto white balance on, else set off. 
        SyncLock m_objSyncLockCamMenuUserSettings
            ' Any positive value counts as on. Turning on always writes 2.
            If m_CamMenuUserSettings.WhiteBalance > 0 Then
                m_CamMenuUserSettings.WhiteBalance = 0 'turn off
            Else
                m_CamMenuUserSettings.WhiteBalance = 2 'turn on
            End If
        End SyncLock
        'OUTPUT: Screen rendering -> Internal state is changed to auto white balance on or off
    End Sub
    Private Sub MusikEinausToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MusikEinausToolStripMenuItem.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        'INPUT: If current music setting is off ( m_CamMenuUserSettings.Sound = 0 ) then set music on, else music off.
        SyncLock m_objSyncLockCamMenuUserSettings
            ' Only 1 counts as on. Any other value switches to 1.
            If m_CamMenuUserSettings.Sound = 1 Then
                m_CamMenuUserSettings.Sound = 0 'turn off
            Else
                m_CamMenuUserSettings.Sound = 1 'turn on
            End If
        End SyncLock
        'OUTPUT: Screen rendering -> Internal state is changed to music on or off
    End Sub
    ''' <summary>
    ''' The settings object raises this to read the live camera brightness through the ByRef
    ''' argument.
    ''' </summary>
    Private Sub m_CamMenuSettings_GetCurrentBrightness(ByRef iBrightness As Integer) Handles m_CamMenuUserSettings.GetCurrentBrightness
        WriteLog(MethodBase.GetCurrentMethod.Name)
        'INPUT: read by the Settings class, iBrightness is set by OCX accordingly
        iBrightness = AxCamera.GetBrightness
        'OUTPUT: -
    End Sub

#End Region

#Region "Info Text (at the button)"

    <ComVisible(True)>
    Public Sub SetInfoText(ByVal strInfoMessage As String)
        WriteLog(MethodBase.GetCurrentMethod.Name)
        'Set message or hide info text
        If strInfoMessage.Length = 0 Then
            TableLayoutPanel1.RowStyles(2).Height = 0
            Label1.Text = ""
        Else
            TableLayoutPanel1.RowStyles(2).Height = 20
            Label1.Text = strInfoMessage
        End If

    End Sub

#End Region

#Region "Disabled Menuitems"

    <ComVisible(True)>
    Public Sub AddToDisabledMenuItemList(ByVal strItemName As String)
        WriteLog(MethodBase.GetCurrentMethod.Name)
        If Not IsItemInDisabledMenuItemList(strItemName) Then
            ' Key and value are both upper-cased, so lookups ignore case. The check above stores a
            ' name added twice only once.
            m_colDisabledMenuItemList.Add(strItemName.ToUpper, strItemName.ToUpper)
        End If
    End Sub

    Private Function IsItemInDisabledMenuItemList(ByVal strItemName As String) As Boolean
        WriteLog(MethodBase.GetCurrentMethod.Name)
        ' Callers may pass any casing; literal checks elsewhere must use upper case, as with
        ' "MULTIDETECTION".
        Return m_colDisabledMenuItemList.Contains(strItemName.ToUpper)
    End Function

    Private Sub MainMenuButton_Filter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainMenuButton_Filter.MouseDown
        WriteLog(MethodBase.GetCurrentMethod.Name)
        If IsMouseInButtonArea(MainMenuButton_Filter, e) Then
            SyncLock m_objSyncLockCamMenuUserSettings
                ' Filter cycle: 0 -> 2 -> 1 -> 3 -> 0, with two detours. If FILTER2 is disabled, 2
                ' goes to 3 and skips 1. In 5MP mode, 1 goes back to 0. Any value outside 0 to 3
                ' stays unchanged.
                If m_CamMenuUserSettings.Filter = 0 Then
                    'textfilter: no filter --> slow filter
                    m_CamMenuUserSettings.Filter = 2
                ElseIf m_CamMenuUserSettings.Filter = 2 Then
                    'textfilter: slow filter --> fast filter/textfilter, if textfilter is not deactivated via SETTER call
                    'deactivated textfilter is used in SINGLE PAGE forms like signature forms
                    If IsItemInDisabledMenuItemList("FILTER2") Then
                        'go to textimagefilter
                        m_CamMenuUserSettings.Filter = 3
                    Else
                        'go to textfilter
                        m_CamMenuUserSettings.Filter = 1
                    End If
                ElseIf m_CamMenuUserSettings.Filter = 1 Then
                    'textfilter: fast filter --> quality filter, if 5MP, afterwards turn off filter
                    If m_iInternal5MP = 1 Then
                        'going to quality filter directly in 5MP-mode fails as the camera switches into a resolution mode, 
                        'which is able to take enough frames per second. Therefore let user go to no filter first in 5MP mode.
                        m_CamMenuUserSettings.Filter = 0
                    Else
                        'going to quality filter directly in 3MP-mode is possible
                        m_CamMenuUserSettings.Filter = 3
                    End If
                ElseIf m_CamMenuUserSettings.Filter = 3 Then
                    'textfilter: quality filter --> no filter
                    m_CamMenuUserSettings.Filter = 0
                End If
            End SyncLock
            ' Closes the dropdown so a click on the button area only steps the filter.
            MainMenuButton_Filter.HideDropDown()
        End If
    End Sub
    ''' <summary>
    ''' Shared by all split buttons, so every main-menu cycle uses the same click zone.
    ''' </summary>
    Private Function IsMouseInButtonArea(ByRef aButton As ToolStripSplitButton, ByVal e As MouseEventArgs)
        WriteLog(MethodBase.GetCurrentMethod.Name)
        ' Button should respond to left-mouse-clicks
        ' Ignore right-click (is causing dropdown menu) or mouse click onto the menu button (0.7 = 70% of button width)

        Dim bIsMouseClickInButtonArea As Boolean = False

        ' Only a left click on the left 70% counts, leaving the rest for the dropdown arrow. For
        ' example, a 100-pixel-wide button accepts X from 0 to 69 from its left edge. ButtonBounds
        ' is in the coordinates that MouseDown gives: the item's own (.NET) or the ToolStrip's (Mono).
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso
            e.X - aButton.ButtonBounds.X < aButton.Width * 0.7 Then
            bIsMouseClickInButtonArea = True
        End If

        Return bIsMouseClickInButtonArea
    End Function

    Private Sub MainMenuButton_Laser_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainMenuButton_Laser.MouseDown
        WriteLog(MethodBase.GetCurrentMethod.Name)
        If IsMouseInButtonArea(MainMenuButton_Laser, e) Then
            SyncLock m_objSyncLockCamMenuUserSettings
                If m_CamMenuUserSettings.Laser = 0 Then
                    'turn laser on
                    m_CamMenuUserSettings.Laser = 1
                Else
                    'turn laser off
                    m_CamMenuUserSettings.Laser = 0
                End If
                ' Any nonzero laser value counts as on and is switched to 0.
                MainMenuButton_Laser.HideDropDown()
            End SyncLock
        End If
    End Sub
    ''' <summary>
    ''' Turn laser on, will instantly change state in the home screen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LaserOnToolstripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LaserOnToolstripMenuItem.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings
            'turn laser on
            m_CamMenuUserSettings.Laser = 1
        End SyncLock
    End Sub
    ''' <summary>
    ''' Turn laser off, will instantly change state in the home screen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LaserOffToolstripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LaserOffToolstripMenuItem.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings
            'turn laser off
            m_CamMenuUserSettings.Laser = 0
        End SyncLock
    End Sub
    ''' <summary>
    ''' Enable textfilter, v6 and above
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>GUI</remarks>
    Private Sub FilterOnToolstripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FilterOnToolstripMenuItem.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings
            'enable text filter
            m_CamMenuUserSettings.Filter = 2
        End SyncLock
    End Sub
    ''' <summary>
    ''' Disable textfilter, v6 and above
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>GUI</remarks>
    Private Sub FilterOffToolstripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FilterOffToolstripMenuItem.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings
            'disable text filter
            m_CamMenuUserSettings.Filter = 0
        End SyncLock
    End Sub
#End Region

#Region "Brightness"

    ''' <summary>
    ''' Change auto brightness, v6 and above
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>GUI</remarks>
    Private Sub AutobrightnessToolstripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AutobrightnessToolstripMenuItem.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings
            ' 65536 in Brightness means auto brightness is on. Any other value is treated as a
            ' manual level.
            If m_CamMenuUserSettings.Brightness = 65536 Then
                'disable auto brightness
                CtrlBrightnessTrackbar.Value = m_iInternalCurrentBrightnessValue
                m_CamMenuUserSettings.Brightness = CtrlBrightnessTrackbar.Value
                AutobrightnessToolstripMenuItem.Checked = False
            Else
                'enable auto brightness
                m_CamMenuUserSettings.Brightness = 65536
                AutobrightnessToolstripMenuItem.Checked = True
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Change brightness value, v5 and above
    ''' </summary>
    ''' <param name="iNewValue"></param>
    ''' <remarks>GUI, value of contrast trackbar is between 0 and 65536</remarks>
    Private Sub CtrlBrightnessTrackbar_ValueChanged(iNewValue As Integer) Handles CtrlBrightnessTrackbar.ValueChanged
        WriteLog(MethodBase.GetCurrentMethod.Name)
        If Me.CtrlBrightnessTrackbar.Enabled = False Then
            Exit Sub
        End If

        ' Every value change starts its own one-shot 50 ms timer rather than resetting a shared
        ' one. Each tick reads the trackbar at that moment, not the value that started it, so a
        ' fast drag stores the latest slider position several times.
        Dim objTimer As New Timer
        'slow down event as slider triggers alot of value changes
        objTimer.Interval = 50

        'Add event handler
        AddHandler objTimer.Tick, AddressOf BrightnessChanged
        objTimer.Enabled = True
    End Sub
    ''' <summary>
    ''' One-shot tick handler. It disables and disposes its own timer before reading, so each timer
    ''' fires once and is not kept alive by the form.
    ''' </summary>
    Private Sub BrightnessChanged(sender As Object, e As EventArgs)
        Dim objTimer As Timer = CType(sender, Timer)
        objTimer.Enabled = False
        objTimer.Dispose()

        'get value of contrast trackbar (between 0 and 65536)
        m_iBrightnessWish = CtrlBrightnessTrackbar.Value
    End Sub
#End Region

#Region "Mainbar Colormode, Resolution, Autocrop, Orientation, Options"

    Private Sub MainMenuButton_Colormode_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MainMenuButton_Colormode.MouseDown
        If IsMouseInButtonArea(MainMenuButton_Colormode, e) Then
            'user wants to change to next colormode.
            SyncLock m_objSyncLockCamMenuUserSettings
                ' Colormode 3 moves to 2 on Pro-Color devices and to 1 on Mono-Color ones. Any
                ' other m_iInternalMonoPro value leaves the mode at 3.
                If m_CamMenuUserSettings.Colormode = 1 Then
                    'from b/w to grayscale
                    m_CamMenuUserSettings.Colormode = 2
                ElseIf m_CamMenuUserSettings.Colormode = 2 Then
                    'from grayscale to color
                    m_CamMenuUserSettings.Colormode = 3
                ElseIf m_CamMenuUserSettings.Colormode = 3 Then
                    'from color to monocolor to pro-color
                    If m_iInternalMonoPro = 1 Then 'Pro-Color
                        m_CamMenuUserSettings.Colormode = 2
                    ElseIf m_iInternalMonoPro = 0 Then 'Mono-Color
                        m_CamMenuUserSettings.Colormode = 1
                    Else
                        'error
                    End If
                End If
            End SyncLock
        End If
    End Sub

    Private Sub MainMenuButton_Resolution_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MainMenuButton_Resolution.MouseDown
        If IsMouseInButtonArea(MainMenuButton_Resolution, e) Then
            'user wants to change to next resolution.
            SyncLock m_objSyncLockCamMenuUserSettings
                ' Resolution cycle: 100 -> 200 -> 300 -> 400 -> 100 dpi. 5MP and A3Cam skip 400.
                ' Any other value stays unchanged.
                If m_CamMenuUserSettings.Resolution = 1 Then
                    'from 100 dpi to 200 dpi
                    m_CamMenuUserSettings.Resolution = 2
                ElseIf m_CamMenuUserSettings.Resolution = 2 Then
                    'from 200 dpi to 300 dpi
                    m_CamMenuUserSettings.Resolution = 3
                ElseIf m_CamMenuUserSettings.Resolution = 3 Then
                    'from 300 dpi to 400 dpi or 100 dpi for 5MP and A3Cam
                    If (m_iInternal5MP = 1 Or m_iInternalA3Cam = 1) Then
                        'we are in 5MP-mode and we do not do 400 dpi
                        m_CamMenuUserSettings.Resolution = 1
                    Else
                        'we are not in 5MP-mode and therefore can do 400 dpi
                        m_CamMenuUserSettings.Resolution = 4
                    End If
                ElseIf m_CamMenuUserSettings.Resolution = 4 Then
                    'from 400 dpi to 100 dpi
                    m_CamMenuUserSettings.Resolution = 1
                Else
                    'error
                End If
            End SyncLock
        End If
    End Sub

    <ComVisible(True)>
    Public Function GetArmStatus() As Integer
        Dim cameramodel As Integer = 0
        Dim LCDVersion As Integer = 0
        Dim resolution As Integer = 0
        Dim IsLightAvailable As Integer = 0
        Dim IsLaserAvailable As Integer = 0
        Dim IsMusicAvailable As Integer = 0

        ' Calls into the camera control are serialized on this lock. Every COM-facing query in
        ' this file uses the same object.
        SyncLock m_objSyncLockOCXCall
            AxCamera.GetServiceStatus(cameramodel, LCDVersion, resolution, IsLightAvailable, IsLaserAvailable, IsMusicAvailable)
        End SyncLock

        ' Of all the service-status values, only resolution is returned. The others are discarded.
        Return resolution
    End Function

    ''' <summary>
    ''' orientation and dpi for screen rendering
    ''' </summary>
    ''' <param name="iQueryType"></param>
    ''' <param name="iRetVal1"></param>
    ''' <param name="iRetVal2"></param>
    ''' <param name="iRetVal3"></param>
    ''' <param name="iRetVal4"></param>
    ''' <param name="iRetVal5"></param>
    ''' <param name="iRetVal6"></param>
    ''' <param name="iRetVal7"></param>
    ''' <param name="iRetVal8"></param>
    ''' <param name="strRetVal1"></param>
    ''' <param name="strRetval2"></param>
    ''' <param name="dRetVal1"></param>
    ''' <param name="dRetVal2"></param>
    ''' <remarks></remarks>
    <ComVisible(True)>
    Public Sub GetInternalState(ByVal iQueryType As Integer,
                                       ByRef iRetVal1 As Integer,
                                       ByRef iRetVal2 As Integer,
                                       ByRef iRetVal3 As Integer,
                                       ByRef iRetVal4 As Integer,
                                       ByRef iRetVal5 As Integer,
                                       ByRef iRetVal6 As Integer,
                                       ByRef iRetVal7 As Integer,
                                       ByRef iRetVal8 As Integer,
                                       ByRef strRetVal1 As String,
                                       ByRef strRetval2 As String,
                                       ByRef dRetVal1 As Double,
                                       ByRef dRetVal2 As Double)

        Dim iState1 As Integer = -1
        Dim iState2 As Integer = -1
        Dim iState3 As Integer = -1
        Dim iState4 As Integer = -1
        Dim iState5 As Integer = -1
        Dim iState6 As Integer = -1
        Dim iState7 As Integer = -1
        Dim iState8 As Integer = -1
        Dim sReturn1 As String = ""
        Dim sReturn2 As String = ""
        Dim dReturn1 As Double = 0
        Dim dReturn2 As Double = 0

        ' Query types below 1000 go to the camera control. Outputs it does not set keep their -1,
        ' empty or 0 defaults.
        If iQueryType < 1000 Then
            'screen rendering state
            SyncLock m_objSyncLockOCXCall
                AxCamera.GetInternalState(iQueryType, iState1, iState2, iState3, iState4, iState5, iState6, iState7, iState8, sReturn1, sReturn2, dReturn1, dReturn2)
            End SyncLock

            'return 100, 200, 300 or 400 dpi from the user settings
            If iQueryType = 4 Then
                ' Resolution 1 to 4 maps to dpi. For example, 3 becomes 300. This replaces
                ' whatever the camera reported in the third value.
                iState3 = m_CamMenuUserSettings.Resolution * 100

                'autocropping state from the user settings
                If m_CamMenuUserSettings.AutoCrop > 0 And m_CamMenuUserSettings.AutoCrop < 3 Then
                    iState7 = 1
                ElseIf m_CamMenuUserSettings.AutoCrop = 3 Then
                    iState7 = 3
                ElseIf m_CamMenuUserSettings.AutoCrop > 3 Then
                    iState7 = 4
                Else
                    iState7 = 0
                End If
            End If

            iRetVal1 = iState1
            iRetVal2 = iState2
            iRetVal3 = iState3
            iRetVal4 = iState4
            iRetVal5 = iState5
            iRetVal6 = iState6
            iRetVal7 = iState7
            iRetVal8 = iState8
            strRetVal1 = sReturn1
            strRetval2 = sReturn2
            dRetVal1 = dReturn1
            dRetVal2 = dReturn2

            Exit Sub
        End If

        ' Only exactly 1000 is handled here. Higher query types return without touching any ByRef
        ' output, so the caller's values stay as passed in.
        If iQueryType = 1000 Then
            'current layout query, used to control highlight window in IrisLock2
            iRetVal1 = TableLayoutPanel1.Left
            ' Top of the row below the menu row, i.e. where the camera view starts. The Single row
            ' height is converted to Integer.
            iRetVal2 = TableLayoutPanel1.Top + TableLayoutPanel1.RowStyles(0).Height
            iRetVal3 = TableLayoutPanel1.Width
            ' The height comes from the camera control, not the layout panel, so the returned
            ' rectangle covers only the camera image.
            iRetVal4 = AxCamera.Height
            Exit Sub
        End If

    End Sub

    Private Sub AutoCrop_Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoCrop_Off.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.AutoCrop = 0
        End SyncLock
    End Sub

    Private Sub AutoCrop_On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoCrop_On.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.AutoCrop = 1
        End SyncLock
    End Sub

    Private Sub AutoCrop_On_Intelligent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoCrop_On_Intelligent.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.AutoCrop = 3
        End SyncLock
    End Sub

    Private Sub AutoCrop_On_Multi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoCrop_On_Multi.Click
        WriteLog(MethodBase.GetCurrentMethod.Name)
        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.AutoCrop = 4
        End SyncLock
    End Sub


    ''' <summary>
    ''' Autocrop cycle: 0 -&gt; 1 -&gt; 3 -&gt; 4 -&gt; 0. Value 2 is treated like 1. Step 4 is
    ''' skipped when MULTIDETECTION is disabled. Values above 4 fall back to 0, and negative values
    ''' are left as they are.
    ''' </summary>
    Private Sub MainMenuButton_Autocrop_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MainMenuButton_Autocrop.MouseDown
        WriteLog(MethodBase.GetCurrentMethod.Name)
        If IsMouseInButtonArea(MainMenuButton_Autocrop, e) Then

            SyncLock m_objSyncLockCamMenuUserSettings
                ' Exit Sub inside SyncLock still releases the lock.
                If m_CamMenuUserSettings.AutoCrop < 0 Then 'Sanity check
                    Exit Sub
                End If

                'Start with continous autocropping: 0 -> CAT -> intelligent -> MD (if ok) -> 0
                If m_CamMenuUserSettings.AutoCrop = 0 Then
                    'from no autocropping to CAT autocropping
                    m_CamMenuUserSettings.AutoCrop = 1
                ElseIf (m_CamMenuUserSettings.AutoCrop = 1) Or (m_CamMenuUserSettings.AutoCrop = 2) Then
                    'from CAT autocropping to CAT autocropping intelligent
                    m_CamMenuUserSettings.AutoCrop = 3
                ElseIf (m_CamMenuUserSettings.AutoCrop = 3) And Not m_colDisabledMenuItemList.Contains("MULTIDETECTION") Then
                    'from CAT autocropping intelligent to MD autocropping
                    m_CamMenuUserSettings.AutoCrop = 4
                Else
                    'back to no autocropping
                    m_CamMenuUserSettings.AutoCrop = 0
                End If
            End SyncLock
        End If
    End Sub

#End Region


#Region "Capture progress handling"

    Private Sub AxSC_MVCam11_SinglePageReady(sender As Object, e As AxSC_MVCAM1Lib._DSC_MVCam1Events_SinglePageReadyEvent) Handles AxCamera.SinglePageReady
        ' Forwards the camera's page index unchanged to the host.
        RaiseEvent SinglePageReady(e.iPageIndex)
    End Sub

    ''' <summary>
    ''' Read capture progress via registry value
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCaptureProgressValue() As Integer
        'Default capture progress value
        Dim iCaptureProgressValue As Integer = 0

        'Get registry entry
        Dim RegKey As RegistryKey
        ' Progress is kept as a string under the current user. A missing key, missing value or
        ' non-numeric text all read as 0.
        RegKey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_ocx")
        If Not (RegKey Is Nothing) Then
            Dim sCaptureProgressValue As String = CType(RegKey.GetValue("CaptureProgress", "0"), String)

            'Convert string value to integer, if possible
            Dim iCaptureProgressValue2 As Integer = 0
            If Integer.TryParse(sCaptureProgressValue, iCaptureProgressValue2) Then
                iCaptureProgressValue = iCaptureProgressValue2
            End If
            RegKey.Close()
        End If

        'Return value
        Return iCaptureProgressValue
    End Function

    ''' <summary>
    ''' set progress value via registry value
    ''' </summary>
    ''' <param name="iValue"></param>
    ''' <remarks></remarks>
    Private Sub SetCaptureProgressValue(ByVal iValue As Integer)
        'write to registry
        Dim RegKey As RegistryKey
        ' Opened writable. If the key does not exist nothing is written, because OpenSubKey does
        ' not create it.
        RegKey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_ocx", True)
        If Not (RegKey Is Nothing) Then
            ' Stored as text, matching the string parse in GetCaptureProgressValue.
            RegKey.SetValue("CaptureProgress", iValue.ToString)
            RegKey.Close()
        End If
    End Sub
#End Region

#Region "automatic detection of borders"
    <ComVisible(True)>
    Public Sub GetAutoSelection2(ByRef status As Integer,
                                 ByRef angle As Double,
                                 ByRef p1x As Integer, ByRef p1y As Integer,
                                 ByRef p2x As Integer, ByRef p2y As Integer,
                                 ByRef p3x As Integer, ByRef p3y As Integer,
                                 ByRef p4x As Integer, ByRef p4y As Integer)
        SyncLock m_objSyncLockOCXCall
            ' All ten values are passed straight through ByRef under the camera lock. This control
            ' does not change them.
            AxCamera.GetAutoSelection2(status,
                                       angle,
                                       p1x, p1y,
                                       p2x, p2y,
                                       p3x, p3y,
                                       p4x, p4y)
        End SyncLock
    End Sub

#End Region

End Class
