' Wraps a camera ActiveX control (AxCamera) in a Windows Forms user control and exposes its
' operations as COM-visible methods. Two locks keep it thread-safe: one serializes every call into
' AxCamera, and the other guards the shared m_CamMenuUserSettings object. No shown method holds
' both locks at once, because each releases one before taking the other. InitCameraExt must run
' first, since it sets the flag that ExitControl checks. Frame captures copy the settings and then
' configure and trigger the camera under the OCX lock.
Imports System.Runtime.InteropServices
Imports System.Threading.Thread
Imports System.Threading
Imports System.IO

Partial Public Class CamControl
    Inherits UserControl

    ''' <summary>
    ''' Guards m_CamMenuUserSettings, which the constructor, the capture path and the switch and
    ''' autodetection setters all read or write.
    ''' </summary>
    Private m_objSyncLockCamMenuUserSettings = New Object
    Private m_objSyncLockLightAndLaser As New Object
    ''' <summary>
    ''' Held around every AxCamera call in this class, so calls from different threads reach the
    ''' control one at a time.
    ''' </summary>
    Private m_objSyncLockOCXCall As New Object


    Public Event CamError As CamErrorEventHandler
    Public Event ConnectionStatusChanged As ConnectionStatusChangedEventHandler
    Public Event Initialized As InitializedEventHandler
    Public Event LiveStreamOff As LiveStreamOffEventHandler
    Public Event LiveStreamOn As LiveStreamOnEventHandler
    Public Event SinglePageReady As SinglePageReadyEventHandler
    Public Event CaptureProgress As CaptureProgressEventHandler
    Public Event CamMouseDown As CamMouseDownEventHandler
    Public Event CamMouseUp As CamMouseUpEventHandler
    Public Event NotifyImageReadyOnMemory2 As NotifyImageReadyOnMemory2EventHandler


    Private m_dLockControlUpdate_Contrast As DateTime = New DateTime(2015, 1, 1)
    ''' <summary>
    ''' Starts disabled with a 200 ms interval, so it does nothing until other code enables it.
    ''' </summary>
    Private WithEvents m_tmrReEnableSyncSettingsTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer()


    Sub New()

        ' Configured before InitializeComponent, so the timer's settings are already in place when
        ' the designer code runs.
        m_tmrReEnableSyncSettingsTimer.Interval = 200
        m_tmrReEnableSyncSettingsTimer.Enabled = False

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_bCamInitialized = False
        m_bDisableTimerOnExitControlOrContrastChange = False
        m_bDisableSetMenuWidthOnResizeEvents = False
        m_bLastConnectedInfoRefreshed = False
        m_iInternalConnectionStatus = 0
        m_strAppName = ""
        CtrlContrastTrackbar1.Minimum = 0
        CtrlContrastTrackbar1.Maxmimun = 100
        BackColor = Color.FromArgb(240, 240, 240)
        ' A value of -1 means no brightness has been requested yet.
        m_iBrightnessWish = -1
        m_bWithAutoCropEvent = False
        ' A value of -1 means no device has been connected yet.
        m_iInternalLastConnectedSerialNumber = -1
        m_iInternalLastConnectedFirmware = -1
        m_strInternalLastConnectedSerialNumberString = ""
        m_iOldWidth = 0
        m_iOldHeight = 0

        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings = New CamMenuSettings()
        End SyncLock

        ' Both timers start running at once, at 500 ms and 300 ms. ExitControl turns them off
        ' before shutting down the camera.
        m_tmrSetMenuWidth = New System.Windows.Forms.Timer
        m_tmrSetMenuWidth.Interval = 500
        m_tmrSetMenuWidth.Enabled = True


        m_tmrCamMenuSettings = New System.Windows.Forms.Timer
        m_tmrCamMenuSettings.Interval = 300
        m_tmrCamMenuSettings.Enabled = True

        ' A control is normally not yet parented during construction, so the light gray set above
        ' usually remains.
        If Not Parent Is Nothing Then
            BackColor = Parent.BackColor
            TableLayoutPanel1.BackColor = BackColor
        End If

        ReloadLanguage()
        m_colDisabledMenuItemList = New Collection
        m_bDockTop = False

    End Sub


    Public Sub WriteLog(ByVal strMessage As String)

    End Sub


    ''' <summary>
    ''' This function maps to the OLE-Version of the OCX
    ''' </summary>
    ''' <param name="strLicenceName"></param>
    ''' <param name="strLicenceNumber"></param>
    ''' <remarks></remarks>
    <ComVisibleAttribute(True)> _
    Public Sub InitCameraExt(ByVal strLicenceName As String, ByVal strLicenceNumber As String)
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)

        ' The camera is initialized before the settings are loaded. The settings lock is taken
        ' only after the OCX lock is released.
        SyncLock m_objSyncLockOCXCall
            AxCamera.InitCameraExt(strLicenceName, strLicenceNumber)
        End SyncLock

        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.LoadFromReg()
        End SyncLock

        SetInfoText("")
        ' ExitControl calls AxCamera.ExitControl only while this flag is True.
        m_bCamInitialized = True

    End Sub


    ''' <summary>
    ''' This function maps to the OLE-Version of the OCX
    ''' </summary>
    ''' <remarks></remarks>
    <ComVisibleAttribute(True)> _
    Public Sub ExitControl()
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)

        ' The timers are stopped first, so no tick can touch the camera or the settings while
        ' shutdown is in progress. Any failure here is ignored so that shutdown continues.
        Try
            If Not m_tmrSetMenuWidth Is Nothing Then
                m_tmrSetMenuWidth.Enabled = False
            End If

            If Not m_tmrCamMenuSettings Is Nothing Then
                m_tmrCamMenuSettings.Enabled = False
            End If
        Catch ex As Exception
        End Try

        ' Pumping messages and pausing lets handlers that are already queued finish before the
        ' settings are synced.
        Application.DoEvents()
        Thread.Sleep(100)

        DoSyncSettings()


        m_bDisableTimerOnExitControlOrContrastChange = True

        Application.DoEvents()
        Thread.Sleep(100)

        ' Calling ExitControl again after a successful exit skips the OCX, because the flag is
        ' cleared below. Any exception from the control is swallowed.
        If m_bCamInitialized Then
            SyncLock m_objSyncLockOCXCall
                Try
                    AxCamera.ExitControl()
                Catch ex As Exception
                End Try
            End SyncLock

            Application.DoEvents()
            Thread.Sleep(100)

            m_bCamInitialized = False
        End If


    End Sub


    ''' <summary>
    ''' This function maps to the OLE-Version of the OCX
    ''' </summary>
    ''' <param name="strFilename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComVisibleAttribute(True)> _
    Public Function GetFrameAsync(ByVal strFilename As String) As Integer
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)
        ' Capture mode 0 is the asynchronous variant. GetLastFrameExt maps it to 3 when sound is
        ' on.
        Return GetFrame(strFilename, 0)
    End Function


    ''' <summary>
    ''' This function maps to the OLE-Version of the OCX
    ''' </summary>
    ''' <param name="strFilename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComVisibleAttribute(True)> _
    Public Function GetFrameSync(ByVal strFilename As String) As Long
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)
        ' Capture mode 1 is the synchronous variant. GetLastFrameExt maps it to 4 when sound is
        ' on.
        Return GetFrame(strFilename, 1)
    End Function


    ''' <summary>
    ''' This function maps to the OLE-Version of the OCX
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComVisibleAttribute(True)> _
    Public Function GetBrightness() As Integer
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)
        ' Returns the cached value without calling the camera, so no lock is taken.
        Return m_iInternalCurrentBrightnessValue
    End Function


    ''' <summary>
    ''' Called by GetFrameAsync and GetFrameSync. Both functions map to the OLE-Version of the OCX GetLastFrameExt()
    ''' </summary>
    ''' <param name="strFilename"></param>
    ''' <returns></returns>
    ''' <remarks>Both functions map to the OLE-Version of the OCX GetLastFrameExt()</remarks>
    Private Function GetFrame(ByVal strFilename As String, ByVal iCaptureMode As Short) As Integer
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)

        Dim iFilter As Integer
        ' Only Filter is read under the settings lock. The lock is released before the OCX lock is
        ' taken.
        SyncLock m_objSyncLockCamMenuUserSettings
            iFilter = m_CamMenuUserSettings.Filter
        End SyncLock
        SyncLock m_objSyncLockOCXCall
            ' The filter is multiplied by 32, which places it above the low five bits of the
            ' parameter. For example, a filter of 2 gives &H17 + 64.
            AxCamera.SetSaveAddParam(&H17 + iFilter * 32)
        End SyncLock

        Return GetLastFrameExt(strFilename, iCaptureMode)

    End Function

    ''' <summary>
    ''' calculates the 2 filenames out of the base one.
    ''' add a suffix before the file extension 
    ''' </summary>
    ''' <param name="strFilename"></param>
    ''' <param name="strFilename_Left"></param>
    ''' <param name="strFilename_Right"></param>
    ''' <remarks></remarks>
    Private Sub GetTwoPagesFilenames(ByVal strFilename As String, ByRef strFilename_Left As String, ByRef strFilename_Right As String)
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)

        ' Example: "C:\scan\page.jpg" gives "C:\scan\page_left.jpg" and "C:\scan\page_right.jpg".
        ' A name with no dot after its last separator gets the suffix at its end.
        Dim iPos1 As Integer = Math.Max(strFilename.LastIndexOf("\"), strFilename.LastIndexOf("/"))
        Dim iPos2 As Integer = strFilename.LastIndexOf(".")
        If iPos2 <= iPos1 Then iPos2 = strFilename.Length

        strFilename_Left = strFilename.Substring(0, iPos2) & "_left" & strFilename.Substring(iPos2)
        strFilename_Right = strFilename.Substring(0, iPos2) & "_right" & strFilename.Substring(iPos2)

    End Sub


    ''' <summary>
    ''' This function maps to the OLE-Version of the OCX
    ''' </summary>
    ''' <param name="strFilename"></param>
    ''' <param name="AddParam"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComVisibleAttribute(True)> _
    Public Function GetLastFrameExt(ByVal strFilename As String, ByVal AddParam As Long) As Integer
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)

        Dim iStatus As Integer = -1
        ' strPossibleFilename is the name handed to the camera and deleted beforehand. The _left
        ' and _right names come from strFilename.
        Dim strPossibleFilename As String = strFilename.Clone()

        ' The target file and both page variants are removed beforehand, so any file found
        ' afterwards comes from this capture. Delete failures, such as a locked file, are ignored
        ' and the capture still runs.
        Try
            Dim strFile1 As String = ""
            Dim strFile2 As String = ""
            If File.Exists(strPossibleFilename) Then
                File.Delete(strPossibleFilename)
            End If
            GetTwoPagesFilenames(strFilename, strFile1, strFile2)

            If File.Exists(strFile1) Then
                File.Delete(strFile1)
            End If
            If File.Exists(strFile2) Then
                File.Delete(strFile2)
            End If

        Catch ex As Exception
        End Try


        ' The settings are copied into a local object so that the settings lock is not held during
        ' the slow camera calls. Later changes to the settings do not affect this capture.
        Dim objLocalCamMenuUserSettings As CamMenuSettings = New CamMenuSettings()
        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.CloneTo(objLocalCamMenuUserSettings)
        End SyncLock

        SyncLock m_objSyncLockOCXCall

            Dim l As Integer = 0
            Dim t As Integer = 0
            Dim r As Integer = 0
            Dim b As Integer = 0

            ' A GetSelection result of 1 for index 0 leaves the camera's detection mode untouched.
            ' Otherwise the AutoCrop setting is applied. The coordinates returned are discarded.
            If AxCamera.GetSelection(0, l, r, t, b) <> 1 Then
                AxCamera.SetAutoDetection(objLocalCamMenuUserSettings.AutoCrop)
            End If

            ' The resolution is stored in hundreds, so a Resolution of 3 is sent as 300 DPI.
            AxCamera.SetSaveDPI(objLocalCamMenuUserSettings.Resolution * 100)

            ' The compression is combined with the filter times 32. For example, compression 5 and
            ' filter 2 give 5 + 64 = 69.
            AxCamera.SetSaveAddParam(objLocalCamMenuUserSettings.Compression + 32 * objLocalCamMenuUserSettings.Filter)

            ' With Sound = 1, modes 0 and 1 become 3 and 4, and any other value passes through
            ' unchanged. With sound off, AddParam is always passed unchanged.
            If objLocalCamMenuUserSettings.Sound = 1 Then
                If AddParam = 0 Then
                    iStatus = AxCamera.GetLastFrameExt2(strPossibleFilename, 3)
                ElseIf AddParam = 1 Then
                    iStatus = AxCamera.GetLastFrameExt2(strPossibleFilename, 4)
                Else
                    iStatus = AxCamera.GetLastFrameExt2(strPossibleFilename, AddParam)
                End If
            Else
                iStatus = AxCamera.GetLastFrameExt2(strPossibleFilename, AddParam)
            End If

        End SyncLock

        Return iStatus

    End Function


    <ComVisibleAttribute(True)> _
    Public Function GetSelection(ByVal index As Integer, ByRef left As Integer, ByRef right As Integer, ByRef top As Integer, ByRef bottom As Integer) As Long
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)
        SyncLock m_objSyncLockOCXCall
            ' Returning from inside SyncLock still releases the lock on exit.
            Return AxCamera.GetSelection(index, left, right, top, bottom)
        End SyncLock
    End Function


    <ComVisibleAttribute(True)> _
    Public Function GetSerialNum() As Integer
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)
        ' Returns a cached field and makes no call to the camera.
        Return m_iSerialNumber
    End Function


    <ComVisibleAttribute(True)> _
    Public Sub GetServiceStatus(ByRef nInstances As Integer, ByRef ConnectionStatus As Integer, ByRef ButtonStatus As Integer, ByRef StreamRunning As Integer, ByRef FrameCounter As Integer, ByRef BadFrameCounter As Integer)
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)
        SyncLock m_objSyncLockOCXCall
            ' All six values are filled by the control through ByRef parameters.
            AxCamera.GetServiceStatus(nInstances, ConnectionStatus, ButtonStatus, StreamRunning, FrameCounter, BadFrameCounter)
        End SyncLock
    End Sub


    <ComVisibleAttribute(True)> _
    Public Function GetShutterWidth() As Integer
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)
        SyncLock m_objSyncLockOCXCall
            Return AxCamera.GetShutterWidth()
        End SyncLock
    End Function


    <ComVisibleAttribute(True)> _
    Public Function GetStatus() As Integer
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)
        SyncLock m_objSyncLockOCXCall
            Return AxCamera.GetStatus()
        End SyncLock
    End Function


    <ComVisibleAttribute(True)> _
    Public Sub LaserSwitch(ByVal state As Integer)
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)

        SyncLock m_objSyncLockCamMenuUserSettings
            ' This only records the state in the shared settings and makes no camera call here.
            m_CamMenuUserSettings.Laser = state
        End SyncLock

    End Sub


    <ComVisibleAttribute(True)> _
    Public Sub LightSwitch(ByVal state As Integer)
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)

        SyncLock m_objSyncLockCamMenuUserSettings
            ' Like LaserSwitch, this only updates the settings object under its lock.
            m_CamMenuUserSettings.Light = state
        End SyncLock

    End Sub


    <ComVisibleAttribute(True)> _
    Public Sub PauseStream()
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)
        SyncLock m_objSyncLockOCXCall
            AxCamera.PauseStream()
        End SyncLock
    End Sub


    <ComVisibleAttribute(True)> _
    Public Sub PerformReset()
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)
        SyncLock m_objSyncLockOCXCall
            AxCamera.PerformReset()
        End SyncLock
    End Sub


    <ComVisibleAttribute(True)> _
    Public Sub ProceedStream()
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)
        SyncLock m_objSyncLockOCXCall
            AxCamera.ProceedStream()
        End SyncLock
    End Sub


    <ComVisibleAttribute(True)> _
    Public Function RegisterUserLicence(ByVal strUserLicence As String) As Integer
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)
        SyncLock m_objSyncLockOCXCall
            Return AxCamera.RegisterUserLicence(strUserLicence)
        End SyncLock
    End Function


    <ComVisibleAttribute(True)> _
    Public Sub SetAnimation(ByVal AnimationTime As Integer, ByVal AnimationDirection As Integer)
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)

        SyncLock m_objSyncLockOCXCall
            AxCamera.SetAnimation(AnimationTime, AnimationDirection)
        End SyncLock
    End Sub


    <ComVisibleAttribute(True)> _
    Public Sub SetAutoDetection(ByVal status As Integer)
        Me.WriteLog(Reflection.MethodBase.GetCurrentMethod().Name)

        SyncLock m_objSyncLockCamMenuUserSettings
            ' Any value is stored as AutoCrop, and GetLastFrameExt later passes it to
            ' SetAutoDetection. Only 2 and 3 turn on the auto-crop event flag. The values 1 and 4
            ' and all unlisted values turn it off.
            m_CamMenuUserSettings.AutoCrop = status

            If status = 1 Then
                m_bWithAutoCropEvent = False
            ElseIf status = 2 Then
                m_bWithAutoCropEvent = True
            ElseIf status = 3 Then 'detectonly
                m_bWithAutoCropEvent = True 'detectonly
            ElseIf status = 4 Then
                m_bWithAutoCropEvent = False
            Else
                m_bWithAutoCropEvent = False
            End If

        End SyncLock

    End Sub


End Class
