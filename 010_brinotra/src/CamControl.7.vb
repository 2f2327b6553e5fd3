Partial Public Class CamControl
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer

#Region "INTERFACE METHODS FOR OCX"

    'DO NOT make it Private because you can get access to the CLS and execute the Methods directly in JS from Browser!!!
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Sub GetFastModeStatus(ByRef iFastModeStatus As Integer)
        ' Every wrapper that calls into AxCamera takes this same lock, so overlapping script calls
        ' reach the camera control one at a time.
        SyncLock m_objSyncLockOCXCall
            AxCamera.GetFastModeStatus(iFastModeStatus)
        End SyncLock
    End Sub


    'DO NOT make it Private because you can get access to the CLS and execute the Methods directly in JS from Browser!!!
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetContrast() As Integer
        Dim iContrast As Integer = 0
        SyncLock m_objSyncLockOCXCall
            iContrast = AxCamera.GetContrast()
        End SyncLock
        Return iContrast
    End Function

    'DO NOT make it Private because you can get access to the CLS and execute the Methods directly in JS from Browser!!!
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetPrescanImage(ByVal iType As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer) As Integer
        Dim iRet As Integer = -1
        SyncLock (m_objSyncLockOCXCall)
            iRet = AxCamera.GetPreScanImage(iType, iWidth, iHeight)
        End SyncLock
        Return iRet
    End Function

    'DO NOT make it Private because you can get access to the CLS and execute the Methods directly in JS from Browser!!!
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function IsCamA3() As Integer
        ' Returns the stored field without going through the camera control or its lock.
        Return m_iInternalA3Cam
    End Function

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function SetBarcodeConfiguration(ByVal strConfigFilePath As String, ByVal iOptions As Integer) As Integer
        Dim iRet As Integer = -100
        SyncLock m_objSyncLockOCXCall
            iRet = AxCamera.SetBarcodeConfiguration(strConfigFilePath, iOptions)
        End SyncLock
        Return iRet
    End Function

    'DO NOT make it Private because you can get access to the CLS and execute the Methods directly in JS from Browser!!!
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Function GetBarcodeResult() As String
        Dim strRetVal As String = ""
        Dim strRes As String = ""
        ' This call is made under m_objSyncLockOCXCall.
        Dim code As Integer
        SyncLock m_objSyncLockOCXCall
            code = AxCamera.GetBarcodeResult(strRes)
        End SyncLock
        ' Any nonzero code gives the caller an empty string, so script cannot tell a failure from
        ' an empty result.
        If (code = 0) Then
            strRetVal = strRes
        End If

        Return strRetVal
    End Function

    'DO NOT make it Private because you can get access to the CLS and execute the Methods directly in JS from Browser!!!
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Sub SetInternalState(ByVal iType As Integer, ByVal iVal1 As Integer, ByVal iVal2 As Integer, ByVal iVal3 As Integer, ByVal iVal4 As Integer, ByVal iVal5 As Integer, ByVal iVal6 As Integer, ByVal iVal7 As Integer, ByVal iVal8 As Integer, ByRef iRetVal1 As Integer, ByRef iRetVal2 As Integer)
        SyncLock (m_objSyncLockOCXCall)
            AxCamera.SetInternalState(iType, iVal1, iVal2, iVal3, iVal4, iVal5, iVal6, iVal7, iVal8, iRetVal1, iRetVal2)
        End SyncLock
    End Sub


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' FILTER  ON "LOOP UNTIL CANCELLED" FROM MAIN FORM MENU (ALL kind of filtering)
    Private Sub FilterOnQualityToolstripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FilterOnQualityToolstripMenuItem.Click
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)
        ' Menu writes to the shared settings object go through its own lock, which is separate
        ' from the camera-call lock.
        SyncLock (m_objSyncLockCamMenuUserSettings)
            m_CamMenuUserSettings.Filter = eFILTER.LOOPTIL_CANCELED ' Quality Filter "Cancelled old frames"
        End SyncLock
    End Sub


    Private Sub TextAndImageFilterToolstripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles TextAndImageFilterToolstripMenuItem.Click
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)
        SyncLock (m_objSyncLockCamMenuUserSettings)
            m_CamMenuUserSettings.Filter = eFILTER.LOOPTIL_CANCELED_IMG_TXT
        End SyncLock
    End Sub


    Private Sub CtrlContrastTrackbar1_UserScrolled() Handles CtrlContrastTrackbar1.UserScrolled
        ' Scrolling stamps the time and raises the pause flag until the timer's next tick clears
        ' it.
        m_dLockControlUpdate_Contrast = DateTime.Now
        m_bDisableTimerOnExitControlOrContrastChange = True
        ' Setting Enabled to True on a running timer does not restart its interval, so repeated
        ' scrolls do not lengthen the pause past the first tick.
        m_tmrReEnableSyncSettingsTimer.Enabled = True
    End Sub


    Private Sub m_tmrReEnableSyncSettingsTimer_Tick(sender As Object, e As System.EventArgs) Handles m_tmrReEnableSyncSettingsTimer.Tick
        ' The timer turns itself off, so each pause lasts one tick at most.
        m_tmrReEnableSyncSettingsTimer.Enabled = False
        m_bDisableTimerOnExitControlOrContrastChange = False
    End Sub

#End Region

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base dispose still runs if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
