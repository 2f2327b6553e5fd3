' This partial form drives the main window's scan-progress display, camera image settings, logo
' strip, sidebar and camera events. Scan progress runs through StartScanTimerProgress, then one
' IncrementScanTimer per 100 ms tick, then StopScanTimerProgress; all three do nothing while
' m_bLockScanProcessingDuringCalibration is set. Each button-state write stamps a timestamp, and
' m_tmrUpdateGUI_Tick skips its camera poll for 3 seconds after any stamp, so the user's change is
' not overwritten by a stale read. The poll sets m_bLockBrightnessDefaultChangedEvent while it
' checks brightness radio buttons, so their handlers do not send the value back to the camera.
Imports Newtonsoft.Json

Imports System.Drawing.Printing

Imports System.Runtime.InteropServices
Imports Cyotek.Windows.Forms
Imports System.IO
Imports SCColoredProgressBar40
Imports System.Threading
Imports System.ComponentModel
Imports System.Drawing.Imaging

Imports System.Reflection

Imports System.Management

Imports SceyeSphereToolboxNET

Imports System.IO.Compression

Imports AxSC_MVCAM1Lib

Imports TorriMex.Telratro



Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' Lock scanprocessing during calibration, thumbpreview is missing a file to process.


#Region "Modules, Classes and vars"

#Region "Members"


    ' Track timestamp when button state change happened.

#End Region


    ''' <summary>
    ''' Returns True only when m_Options and m_EasyGUI both exist, expert mode is 0 and the
    ''' element's value is exactly "0". A missing object, expert mode on, or any other element value
    ''' gives False. With And rather than AndAlso, GetElement is still called when expert mode is
    ''' on.
    ''' </summary>
    Public Function Is_ElementDisabled_EasyGUI(strKey As String) As Boolean
        Dim bRet As Boolean = False

        If m_Options IsNot Nothing Then
            If m_EasyGUI IsNot Nothing Then

                ' check if expertmode is off and the current element is disabled.
                If m_Options.ExpertMode = 0 And m_EasyGUI.GetElement(strKey) = "0" Then
                    bRet = True
                End If
            End If
        End If

        Return bRet
    End Function


    ''' <summary>
    ''' Passes the element value through to the ribbon, or an empty string when no EasyGUI object is
    ''' loaded.
    ''' </summary>
    Private Sub MyAutoscanRibbon1_QueryEasyGUI(strKey As String, ByRef strValue As String) Handles MyAutoscanRibbon1.QueryEasyGUI

        If m_EasyGUI IsNot Nothing Then
            strValue = m_EasyGUI.GetElement(strKey)
        Else
            strValue = ""
        End If

    End Sub


#End Region

#Region " Scan Buttons "

    ''' <summary>
    ''' Any earlier timer is stopped and disposed before a new one is made, so only one timer drives
    ''' the progress at a time, and the counter starts again at 0.
    ''' </summary>
    Private Sub StartScanTimerProgress()


        If Not m_bLockScanProcessingDuringCalibration Then


            If m_tmr_ScanProgress IsNot Nothing Then
                m_tmr_ScanProgress.Enabled = False
                m_tmr_ScanProgress.Dispose()
                m_tmr_ScanProgress = Nothing
            End If

            m_iScanProgressCounter = 0

            ' Assigning a new timer to this WithEvents field hooks it to m_tmr_ScanProgress_Tick
            ' through the Handles clause, so no AddHandler is needed.
            m_tmr_ScanProgress = New System.Windows.Forms.Timer()
            ' Set the interval to 100 milliseconds
            m_tmr_ScanProgress.Interval = 100

            m_tmr_ScanProgress.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' Stops the progress timer, then reports 1000 to the document view and after that -1. Book
    ''' mode and thumbnail size are read from the ribbon at that moment.
    ''' </summary>
    Private Sub StopScanTimerProgress()


        If Not m_bLockScanProcessingDuringCalibration Then


            If m_tmr_ScanProgress IsNot Nothing Then
                m_tmr_ScanProgress.Enabled = False
                m_tmr_ScanProgress.Dispose()
                m_tmr_ScanProgress = Nothing
            End If

            ' Blocks the UI thread for one timer interval before the final progress values are
            ' sent.
            Thread.Sleep(100)

            Dim bBookmode As Boolean = MyAutoscanRibbon1.RButton_Extras_Bookmode.ToggleState
            Dim iDocSize As Integer = MyAutoscanRibbon1.TBar_Docs_ThumbnailSize.Value

            Try
                ' Only this first call has its exception caught; the -1 call below does not.
                m_MultiDok.IncrementScanProgress(1000, bBookmode, iDocSize)
            Catch ex As Exception

            End Try


            m_MultiDok.IncrementScanProgress(-1, bBookmode, iDocSize)

        End If


    End Sub
    ''' <summary>
    ''' Advances the counter in shrinking steps so the bar slows as it nears 1000. Ticks 1 to 10 add
    ''' 50 each and reach 500. Because 500 is not &gt; 500, tick 11 still adds 50 and gives 550.
    ''' Steps of 25 follow up to 775, then 12 up to 859, 6 up to 901, 2 up to 951, then 1 per tick.
    ''' Nothing here caps the value at 1000.
    ''' </summary>
    Private Sub IncrementScanTimer()


        If Not m_bLockScanProcessingDuringCalibration Then

            ' short pause while the long_scan_notice timer is running
            If m_tmr_long_scan_notice IsNot Nothing Then
                ' A 20 ms sleep on each tick while the notice timer runs; it blocks the UI thread.
                If m_tmr_long_scan_notice.Enabled Then
                    Thread.Sleep(20)
                End If
            End If

            'count up towards 1000
            If m_iScanProgressCounter > 950 Then
                m_iScanProgressCounter = m_iScanProgressCounter + 1

            ElseIf m_iScanProgressCounter > 900 Then
                m_iScanProgressCounter = m_iScanProgressCounter + 2

            ElseIf m_iScanProgressCounter > 850 Then
                m_iScanProgressCounter = m_iScanProgressCounter + 6

            ElseIf m_iScanProgressCounter > 750 Then
                m_iScanProgressCounter = m_iScanProgressCounter + 12

            ElseIf m_iScanProgressCounter > 500 Then
                m_iScanProgressCounter = m_iScanProgressCounter + 25

            Else


                m_iScanProgressCounter = m_iScanProgressCounter + 50
            End If

            ' Book mode and thumbnail size are read fresh on every tick, so a change made during
            ' the scan takes effect on the next step.
            Dim bBookmode As Boolean = MyAutoscanRibbon1.RButton_Extras_Bookmode.ToggleState
            Dim iDocSize As Integer = MyAutoscanRibbon1.TBar_Docs_ThumbnailSize.Value

            m_MultiDok.IncrementScanProgress(m_iScanProgressCounter, bBookmode, iDocSize)
        End If


    End Sub

    Private Sub m_tmr_ScanProgress_Tick(sender As Object, e As EventArgs) Handles m_tmr_ScanProgress.Tick
        IncrementScanTimer()
    End Sub

    ''' <summary>
    ''' One-shot: the timer disables itself before the transfer, so each enable yields exactly one
    ''' DoTwainButtonTransfer call.
    ''' </summary>
    Private Sub m_tmrTwainTransferClick_Tick(sender As Object, e As EventArgs) Handles m_tmrTwainTransferClick.Tick
        m_tmrTwainTransferClick.Enabled = False
        DoTwainButtonTransfer()
    End Sub


    ''' <summary>
    ''' The four brightness handlers share one pattern. CheckedChanged fires for the button losing
    ''' the check as well, so only the newly checked one acts. It stores the level under
    ''' "BrightnessLevel" and sends the same value to the camera with feature 900. It stamps the
    ''' time so the GUI poll leaves the radios alone for 3 seconds. Nothing happens while the poll
    ''' holds the lock flag or when m_toolboxHelper is Nothing.
    ''' </summary>
    Private Sub RB_Bright_1_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Bright_1.CheckedChanged
        If m_bLockBrightnessDefaultChangedEvent = True Then
            Exit Sub
        End If

        If RB_Bright_1.Checked Then

            If m_toolboxHelper IsNot Nothing Then
                m_dateAutoBrightnessDefaultChangedTImestamp = Date.Now
                m_toolboxHelper.SetSetting("BrightnessLevel", "0")
                CamControl1.SetSpecialFeatures(900, 0)
            End If
        End If

    End Sub

    Private Sub RB_Bright_2_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Bright_2.CheckedChanged
        If m_bLockBrightnessDefaultChangedEvent = True Then
            Exit Sub
        End If
        If RB_Bright_2.Checked Then

            ' Unlike the other three handlers, this one stamps the time before the m_toolboxHelper
            ' check, so the poll also pauses when the helper is missing.
            m_dateAutoBrightnessDefaultChangedTImestamp = DateTime.Now

            If m_toolboxHelper IsNot Nothing Then
                m_toolboxHelper.SetSetting("BrightnessLevel", "1")
                CamControl1.SetSpecialFeatures(900, 1)
            End If
        End If

    End Sub

    Private Sub RB_Bright_3_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Bright_3.CheckedChanged
        If m_bLockBrightnessDefaultChangedEvent = True Then
            Exit Sub
        End If

        If RB_Bright_3.Checked Then

            If m_toolboxHelper IsNot Nothing Then
                m_dateAutoBrightnessDefaultChangedTImestamp = DateTime.Now
                m_toolboxHelper.SetSetting("BrightnessLevel", "2")
                CamControl1.SetSpecialFeatures(900, 2)
            End If

        End If

    End Sub

    Private Sub RB_Bright_4_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Bright_4.CheckedChanged
        If m_bLockBrightnessDefaultChangedEvent = True Then
            Exit Sub
        End If

        If RB_Bright_4.Checked Then

            If m_toolboxHelper IsNot Nothing Then
                m_dateAutoBrightnessDefaultChangedTImestamp = DateTime.Now
                m_toolboxHelper.SetSetting("BrightnessLevel", "3")
                CamControl1.SetSpecialFeatures(900, 3)
            End If

        End If
    End Sub


    ''' <summary>
    ''' One-shot timer. It replaces any notice already shown with a new modeless frmNotice owned by
    ''' this form, centred over it.
    ''' </summary>
    Private Sub m_tmr_long_scan_notice_Tick(sender As Object, e As EventArgs) Handles m_tmr_long_scan_notice.Tick

        m_tmr_long_scan_notice.Enabled = False

        If m_frmLongScanNotice IsNot Nothing Then
            Try
                m_frmLongScanNotice.Hide()
                m_frmLongScanNotice.Dispose()
                m_frmLongScanNotice = Nothing
            Catch ex As Exception

            End Try
        End If

        m_frmLongScanNotice = New frmNotice()

        ' A zero height collapses layout rows 3 and 4 of the notice.
        m_frmLongScanNotice.TableLayoutPanel1.RowStyles(3).Height = 0
        m_frmLongScanNotice.TableLayoutPanel1.RowStyles(4).Height = 0

        m_frmLongScanNotice.Text = "Sceye Docs&Pages"
        ' Each text comes from the language table by key, with the English second argument as the
        ' fallback.
        m_frmLongScanNotice.Label1.Text = m_clsLanguage.GetText("scan_long_scan_notice_1", "Note")
        m_frmLongScanNotice.Label2.Text = m_clsLanguage.GetText("scan_long_scan_notice_2", "The scan requires a little more time ...")
        m_frmLongScanNotice.Label3.Text = m_clsLanguage.GetText("scan_long_scan_notice_3", "Please wait")

        m_frmLongScanNotice.StartPosition = FormStartPosition.Manual

        m_frmLongScanNotice.ShowInTaskbar = False

        ' Centres by offset from this form's corner. For example, a 1000x700 form at (100,50) and
        ' a 400x200 notice give an offset of (300,250) and a location of (400,300). The / operator
        ' yields Doubles, which are converted to Integer for Point.
        m_frmLongScanNotice.Location = Me.Location + New Point((Width - m_frmLongScanNotice.Width) / 2, (Height - m_frmLongScanNotice.Height) / 2)


        m_frmLongScanNotice.Show(Me)
    End Sub


    ''' <summary>
    ''' Tests write access by creating the folder if it is missing, writing writetest.txt and
    ''' deleting it again. It returns True only when the file existed after the write and is gone
    ''' after the delete. Every exception is swallowed, so any failed step simply leaves the result
    ''' False.
    ''' </summary>
    Private Function CheckWriteAccess_Filesystem(strBaseFolder As String) As Boolean
        Dim bRet As Boolean = False

        Dim strWriteTestFolder As String = strBaseFolder
        Dim strWriteTestFile As String = strWriteTestFolder & "\writetest.txt"

        If Directory.Exists(strWriteTestFolder) = False Then
            Try
                Directory.CreateDirectory(strWriteTestFolder)
            Catch ex As Exception

            End Try
        End If

        If Directory.Exists(strWriteTestFolder) Then

            Try
                File.WriteAllText(strWriteTestFile, "TEST")
            Catch ex As Exception

            End Try

            If File.Exists(strWriteTestFile) Then
                Try
                    File.Delete(strWriteTestFile)
                Catch ex As Exception

                End Try

                If Not File.Exists(strWriteTestFolder & "\writetest.txt") Then
                    bRet = True
                End If

            End If

        End If

        Return bRet
    End Function

#Region "White Balance RGB"

#Region "Manual white balance"

    ''' <summary>
    ''' Raised by the white balance dialog on each value change. It sends the values to the camera
    ''' through state 5 and discards the previous values returned by reference. Only enabled values
    ''' 0 and 1 recolour the button; any other value leaves it as it is.
    ''' </summary>
    Private Sub Handle_ManualWhiteBalance_ValuesChanged(iEnabled As Integer, iRed As Integer, iGreen As Integer, iBlue As Integer, iBrightness As Integer, iSaturation As Integer, iGamma As Integer)

        Dim iPrevAutoContrast As Integer = -1
        Dim iPrevGamma As Integer = -1

        CamControl1.SetInternalState(5, iEnabled, iRed, iGreen, iBlue, iBrightness, iSaturation, iGamma, 0, iPrevAutoContrast, iPrevGamma)


        ' Stamps the time so the GUI poll does not repaint the button from the camera within 3
        ' seconds.
        m_dateManualWhiteBalance_ManualButtonUpdateTimestamp = DateTime.Now

        If iEnabled = 0 Then
            SetButtonState_ManualWhiteBalance(0)
        ElseIf iEnabled = 1 Then
            SetButtonState_ManualWhiteBalance(1)
        End If

        ' Pumps messages ten times with 10 ms pauses, about 100 ms in all, so the UI repaints
        ' while the dialog stays open.
        For index As Integer = 1 To 10
            Application.DoEvents()
            Thread.Sleep(10)
        Next

    End Sub


    ''' <summary>
    ''' Seeds the modal dialog with the camera's current values from state 13. The dialog then
    ''' streams its changes back through Handle_ManualWhiteBalance_ValuesChanged until it is closed
    ''' and disposed.
    ''' </summary>
    Private Sub Btn_ManualWhiteBalance_Click(sender As Object, e As EventArgs) Handles Btn_ManualWhiteBalance.Click

        Dim frm As New frmManualWhiteBalance()
        frm.ShowInTaskbar = False
        frm.StartPosition = FormStartPosition.CenterParent
        AddHandler frm.ValuesChanged, AddressOf Handle_ManualWhiteBalance_ValuesChanged

        Dim iCurrentEnabled As Integer = -1
        Dim iCurrentR As Integer = -1
        Dim iCurrentG As Integer = -1
        Dim iCurrentB As Integer = -1
        Dim iCurrentBrightness As Integer = -1
        Dim iCurrentSaturation As Integer = -1
        Dim iCurrentGamma As Integer = -1
        Dim iCurrentAutoContrast As Integer = -1

        Dim dCVR As Double = 0.00
        Dim dCVB As Double = 0.00

        Dim strCVR As String = ""
        Dim strCVB As String = ""
        CamControl1.GetInternalState(13, iCurrentEnabled, iCurrentR, iCurrentG, iCurrentB, iCurrentBrightness, iCurrentSaturation, iCurrentGamma, iCurrentAutoContrast, strCVR, strCVB, dCVR, dCVB)

        ' An enabled value other than 0 or 1, for example the -1 left when the call fills nothing,
        ' falls back to disabled with all sliders at 100.
        If iCurrentEnabled = 0 Or iCurrentEnabled = 1 Then
            frm.SetValues(iCurrentEnabled, iCurrentR, iCurrentG, iCurrentB, iCurrentBrightness, iCurrentSaturation, iCurrentGamma)
            SetButtonState_ManualWhiteBalance(iCurrentEnabled)

        Else
            frm.SetValues(0, 100, 100, 100, 100, 100, 100)
            SetButtonState_ManualWhiteBalance(0)
        End If

        frm.ShowDialog(Me)

        frm.Hide()
        frm.Close()
        frm.Dispose()


    End Sub


#End Region

    ''' <summary>
    ''' Periodic camera poll. It mirrors the camera state onto the white balance, background and
    ''' brightness controls and once runs a trashbox check.
    ''' </summary>
    Private Sub m_tmrUpdateGUI_Tick(sender As Object, e As EventArgs) Handles m_tmrUpdateGUI.Tick


        If m_bFormClosing Then
            Exit Sub
        End If

        ' Ignore update for 3 seconds after use pressed "Run" (optimize bg) or "Calibration colour (Manual White Balance)

        If Math.Abs(DateAndTime.DateDiff(DateInterval.Second, DateTime.Now, m_dateOptimizeBG_ManualButtonUpdateTimestamp)) < 3 Then
            Exit Sub
        End If

        ' This poll itself calls SetButtonState_ManualWhiteBalance, which stamps this timestamp.
        ' Each pass that gets past here therefore opens a new 3-second window, so the body runs at
        ' most about once every 3 seconds whatever the timer interval.
        If Math.Abs(DateAndTime.DateDiff(DateInterval.Second, DateTime.Now, m_dateManualWhiteBalance_ManualButtonUpdateTimestamp)) < 3 Then
            Exit Sub
        End If

        If Math.Abs(DateAndTime.DateDiff(DateInterval.Second, DateTime.Now, m_dateAutoBrightnessDefaultChangedTImestamp)) < 3 Then
            Exit Sub
        End If


        ' The counter only grows, so the equality holds on exactly one tick: the fifth that passes
        ' the quiet windows. The trashbox work below runs once per form lifetime.
        m_iUpdateGUICounter = m_iUpdateGUICounter + 1
        If m_iUpdateGUICounter = 5 Then

            ' A marker file in the application folder selects automatic deletion of trashbox items
            ' older than 2 days; without it only the fill status is checked.
            If File.Exists(My.Application.Info.DirectoryPath & "\" & "AUTISTA_INSTALLATION") Then
                gLog.Info("AUTISTA: Check Trashbox 1")

                m_toolboxHelper.AutoDeleteDocsInTrashboxAfterXDays(2)
                gLog.Info("AUTISTA: Check Trashbox 2")
            Else
                CheckTrashboxFillStatus()
            End If
        End If

        Try


            ' Skipped while events are locked or a scan is running, so the camera is not queried
            ' mid-scan.
            If Not m_bLockEvents = True And Not m_bScanRunning Then

                Dim iEnabled As Integer = -1
                Dim iR As Integer = -1
                Dim iG As Integer = -1
                Dim iB As Integer = -1
                Dim iBrightness As Integer = -1
                Dim iSaturation As Integer = -1
                Dim iGamma As Integer = -1
                Dim iTargetBG As Integer = -1

                Dim dCVR As Double = 0.00
                Dim dCVB As Double = 0.00

                Dim strCVR As String = ""
                Dim strCVB As String = ""

                CamControl1.GetInternalState(13, iEnabled, iR, iG, iB, iBrightness, iSaturation, iGamma, iTargetBG, strCVR, strCVB, dCVR, dCVB)

                ' Any positive enabled value counts as active, while negative and zero show
                ' inactive.
                If iEnabled > 0 Then
                    SetButtonState_ManualWhiteBalance(1)
                Else
                    SetButtonState_ManualWhiteBalance(0)
                End If

                ' While a calibration form is open the background button is left as it is.
                ' Otherwise an unknown scan format forces inactive, whatever the camera reports.
                If m_frm_calib Is Nothing Then
                    If m_bScanFormatUnknown Then
                        SetButtonState_OptimizeBG(0)

                    ElseIf iTargetBG > 0 Then
                        SetButtonState_OptimizeBG(1)
                    Else
                        SetButtonState_OptimizeBG(0)
                    End If
                End If

                'CAL_AUTOOPTI_ENABLED 
                iEnabled = -1
                iR = -1
                iG = -1
                iB = -1
                iBrightness = -1
                iSaturation = -1
                iGamma = -1
                iTargetBG = -1
                CamControl1.GetInternalState(15, iEnabled, iR, iG, iB, iBrightness, iSaturation, iGamma, iTargetBG, strCVR, strCVB, dCVR, dCVB)
                ' The lock makes the RB_Bright handlers return at once, so setting Checked here
                ' does not write the level back to the settings and camera.
                m_bLockBrightnessDefaultChangedEvent = True
                ' States 11, 12, 13 and 15 select radios 1 to 4, and every other value selects
                ' radio 2. Each branch assigns Checked only when it is not already set.
                Select Case iEnabled
                    Case 11
                        If RB_Bright_1.Checked Then
                        Else
                            RB_Bright_1.Checked = True
                        End If
                    Case 12
                        If RB_Bright_2.Checked Then
                        Else
                            RB_Bright_2.Checked = True
                        End If
                    Case 13
                        If RB_Bright_3.Checked Then
                        Else
                            RB_Bright_3.Checked = True
                        End If
                    Case 15
                        If RB_Bright_4.Checked Then
                        Else
                            RB_Bright_4.Checked = True
                        End If
                    Case Else
                        If RB_Bright_2.Checked Then
                        Else
                            RB_Bright_2.Checked = True
                        End If
                End Select
                m_bLockBrightnessDefaultChangedEvent = False


            End If
        Catch ex As Exception

            Debug.Print(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Inactive (0) and active (any other value) use different back colours, and the hover colour
    ''' is the same in both. It also stamps the time, which pauses the GUI poll for 3 seconds.
    ''' </summary>
    Private Sub SetButtonState_OptimizeBG(iActive As Integer)

        m_dateOptimizeBG_ManualButtonUpdateTimestamp = DateTime.Now

        If iActive = 0 Then
            Btn_OptimizeBG.BackColor = Color.FromArgb(CInt((CInt(&HFF) << 24) Or (CInt(&HBB) << 16) Or (CInt(&HD8) << 8) Or &HE5))

        Else
            Btn_OptimizeBG.BackColor = Color.FromArgb(CInt((CInt(&HFF) << 24) Or (CInt(&H91) << 16) Or (CInt(&HB8) << 8) Or &HCA))
        End If

        Btn_OptimizeBG.FlatAppearance.MouseOverBackColor = Color.FromArgb(CInt((CInt(&HFF) << 24) Or (CInt(&HA8) << 16) Or (CInt(&HC2) << 8) Or &HCE))

    End Sub


    ''' <summary>
    ''' Same colour scheme as SetButtonState_OptimizeBG, and it stamps the white balance timestamp
    ''' that the GUI poll checks.
    ''' </summary>
    Private Sub SetButtonState_ManualWhiteBalance(iActive As Integer)

        m_dateManualWhiteBalance_ManualButtonUpdateTimestamp = DateTime.Now

        If iActive = 0 Then
            Btn_ManualWhiteBalance.BackColor = Color.FromArgb(CInt((CInt(&HFF) << 24) Or (CInt(&HBB) << 16) Or (CInt(&HD8) << 8) Or &HE5))

        Else
            Btn_ManualWhiteBalance.BackColor = Color.FromArgb(CInt((CInt(&HFF) << 24) Or (CInt(&H91) << 16) Or (CInt(&HB8) << 8) Or &HCA))
        End If

        Btn_ManualWhiteBalance.FlatAppearance.MouseOverBackColor = Color.FromArgb(CInt((CInt(&HFF) << 24) Or (CInt(&HA8) << 16) Or (CInt(&HC2) << 8) Or &HCE))


    End Sub


    ''' <summary>
    ''' Reads the current state 13 values and writes them back through state 5 with enabled set to
    ''' 0. The stored colour values are kept, so ReEnableManualWhiteBalance can switch them back on
    ''' unchanged. The button colour is not updated here.
    ''' </summary>
    Private Sub TemporarilyDisableManualWhiteBalance()
        Dim iCurrentEnabled As Integer = -1
        Dim iCurrentR As Integer = -1
        Dim iCurrentG As Integer = -1
        Dim iCurrentB As Integer = -1
        Dim iCurrentBrightness As Integer = -1
        Dim iCurrentSaturation As Integer = -1
        Dim iCurrentGamma As Integer = -1
        Dim iCurrentAutoContrast As Integer = -1

        Dim dCVR As Double = 0.00
        Dim dCVB As Double = 0.00

        Dim strCVR As String = ""
        Dim strCVB As String = ""
        CamControl1.GetInternalState(13, iCurrentEnabled, iCurrentR, iCurrentG, iCurrentB, iCurrentBrightness, iCurrentSaturation, iCurrentGamma, iCurrentAutoContrast, strCVR, strCVB, dCVR, dCVB)

        Dim iPrevAutoContrast As Integer
        Dim iPrevGamma As Integer

        CamControl1.SetInternalState(5, 0, iCurrentR, iCurrentG, iCurrentB, iCurrentBrightness, iCurrentSaturation, iCurrentGamma, iCurrentAutoContrast, iPrevAutoContrast, iPrevGamma)

    End Sub


    ''' <summary>
    ''' Mirror of TemporarilyDisableManualWhiteBalance: it writes the current values back with
    ''' enabled set to 1.
    ''' </summary>
    Private Sub ReEnableManualWhiteBalance()
        Dim iCurrentEnabled As Integer = -1
        Dim iCurrentR As Integer = -1
        Dim iCurrentG As Integer = -1
        Dim iCurrentB As Integer = -1
        Dim iCurrentBrightness As Integer = -1
        Dim iCurrentSaturation As Integer = -1
        Dim iCurrentGamma As Integer = -1
        Dim iCurrentAutoContrast As Integer = -1

        Dim dCVR As Double = 0.00
        Dim dCVB As Double = 0.00

        Dim strCVR As String = ""
        Dim strCVB As String = ""
        CamControl1.GetInternalState(13, iCurrentEnabled, iCurrentR, iCurrentG, iCurrentB, iCurrentBrightness, iCurrentSaturation, iCurrentGamma, iCurrentAutoContrast, strCVR, strCVB, dCVR, dCVB)


        Dim iPrevAutoContrast As Integer
        Dim iPrevGamma As Integer

        CamControl1.SetInternalState(5, 1, iCurrentR, iCurrentG, iCurrentB, iCurrentBrightness, iCurrentSaturation, iCurrentGamma, iCurrentAutoContrast, iPrevAutoContrast, iPrevGamma)


    End Sub

    ''' <summary>
    ''' Returns the raw enabled value from state 13, which is -1 if the call does not fill it.
    ''' </summary>
    Private Function IsManualWhiteBalanceEnabled() As Integer
        Dim iCurrentEnabled As Integer = -1
        Dim iCurrentR As Integer = -1
        Dim iCurrentG As Integer = -1
        Dim iCurrentB As Integer = -1
        Dim iCurrentBrightness As Integer = -1
        Dim iCurrentSaturation As Integer = -1
        Dim iCurrentGamma As Integer = -1
        Dim iCurrentAutoContrast As Integer = -1

        Dim dCVR As Double = 0.00
        Dim dCVB As Double = 0.00

        Dim strCVR As String = ""
        Dim strCVB As String = ""
        CamControl1.GetInternalState(13, iCurrentEnabled, iCurrentR, iCurrentG, iCurrentB, iCurrentBrightness, iCurrentSaturation, iCurrentGamma, iCurrentAutoContrast, strCVR, strCVB, dCVR, dCVB)

        Return iCurrentEnabled
    End Function

    ''' <summary>
    ''' Returns the eighth output of state 13, the same slot the GUI poll reads as iTargetBG, where
    ''' a value above 0 means the background button is active.
    ''' </summary>
    Private Function IsOptimizeWhiteBGEnabled() As Integer
        Dim iCurrentEnabled As Integer = -1
        Dim iCurrentR As Integer = -1
        Dim iCurrentG As Integer = -1
        Dim iCurrentB As Integer = -1
        Dim iCurrentBrightness As Integer = -1
        Dim iCurrentSaturation As Integer = -1
        Dim iCurrentGamma As Integer = -1
        Dim iCurrentAutoContrast As Integer = -1

        Dim dCVR As Double = 0.00
        Dim dCVB As Double = 0.00

        Dim strCVR As String = ""
        Dim strCVB As String = ""
        CamControl1.GetInternalState(13, iCurrentEnabled, iCurrentR, iCurrentG, iCurrentB, iCurrentBrightness, iCurrentSaturation, iCurrentGamma, iCurrentAutoContrast, strCVR, strCVB, dCVR, dCVB)

        Return iCurrentAutoContrast
    End Function


    ''' <summary>
    ''' Toggles background optimisation from the camera's current value. A value of 1 or more turns
    ''' it off and 0 turns it on, each time through camera feature 800, the "OptimizedWhite"
    ''' setting, m_Options and the button. A negative value changes nothing. With an unknown scan
    ''' format nothing is toggled; the user is offered a size calibration instead.
    ''' </summary>
    Private Sub Btn_OptimizeBG_Click(sender As Object, e As EventArgs) Handles Btn_OptimizeBG.Click
        Dim iCurrentEnabled As Integer = -1
        Dim iCurrentR As Integer = -1
        Dim iCurrentG As Integer = -1
        Dim iCurrentB As Integer = -1
        Dim iCurrentBrightness As Integer = -1
        Dim iCurrentSaturation As Integer = -1
        Dim iCurrentGamma As Integer = -1
        Dim iCurrentAutoContrast As Integer = -1

        Dim dCVR As Double = 0.00
        Dim dCVB As Double = 0.00

        Dim strCVR As String = ""
        Dim strCVB As String = ""

        CamControl1.GetInternalState(13, iCurrentEnabled, iCurrentR, iCurrentG, iCurrentB, iCurrentBrightness, iCurrentSaturation, iCurrentGamma, iCurrentAutoContrast, strCVR, strCVB, dCVR, dCVB)

        If Not m_bScanFormatUnknown Then

            If iCurrentAutoContrast >= 1 Then
                CamControl1.SetSpecialFeatures(800, 0)
                m_toolboxHelper.SetSetting("OptimizedWhite", "0")
                m_Options.OptimizedWhite = 0
                SetButtonState_OptimizeBG(0)

            ElseIf iCurrentAutoContrast = 0 Then

                CamControl1.SetSpecialFeatures(800, 1)
                m_toolboxHelper.SetSetting("OptimizedWhite", "1")
                m_Options.OptimizedWhite = 1
                SetButtonState_OptimizeBG(1)

            End If

        End If

        If m_bScanFormatUnknown Then


            Dim frm = New frmNotice

            ' Row 3 of the notice is collapsed.
            frm.TableLayoutPanel1.RowStyles(3).Height = 0


            frm.Label1.Text = m_clsLanguage.GetText("main_optimizewhitebgnotset_dialog_label1", "Note")
            frm.Label2.Text = m_clsLanguage.GetText("main_optimizewhitebgnotset_dialog_label2", "You have not performed a scan size calibration yet. The calibration is also used for background optimisation.")
            frm.Label3.Text = m_clsLanguage.GetText("main_optimizewhitebgnotset_dialog_label3", "Do you want to perform a scan size calibration now ?")
            frm.Button1.Visible = False
            frm.Button2.Text = m_clsLanguage.GetText("main_optimizewhitebgnotset_dialog_button1", "Yes")
            frm.Button3.Text = m_clsLanguage.GetText("main_optimizewhitebgnotset_dialog_button2", "No")

            frm.Height = frm.Height + 60
            frm.Text = "Sceye Docs&Pages"

            frm.ShowDialog()

            ' An index of 1 means the "Yes" button. The dialog is disposed and focus returned to
            ' the main form before the calibration starts.
            If frm.iButtonIndexPressed = 1 Then
                frm.Close()
                frm.Dispose()
                frm = Nothing
                Me.Focus()
                PerformSizeCalibration()
            Else
                frm.Close()
                frm.Dispose()
                frm = Nothing
                Me.Focus()
            End If

        End If

    End Sub
#End Region

#End Region 'Autoscan

    ''' <summary>
    ''' Rebuilds the logo strip. The old image is disposed first so each call frees its bitmap. With
    ''' the installation marker file present and the auto-feed GUI on, it draws a text logo into the
    ''' picture box. Otherwise it shows only the version number label.
    ''' </summary>
    Private Sub UpdateLogo()

        If PBox_TwainLogo.Image IsNot Nothing Then
            PBox_TwainLogo.Image.Dispose()
            PBox_TwainLogo.Image = Nothing
        End If

        If File.Exists(My.Application.Info.DirectoryPath & "\" & "AUTISTA_INSTALLATION") And m_bAutoFeedGUI Then


            TLP_LogoAndVersion.ColumnStyles(1).Width = 0
            TLP_LogoAndVersion.ColumnStyles(0).Width = 50
            ' Changing Height here raises SizeChanged; the panel's cell puts its height back, and only
            ' a new width calls this method again.
            TLP_LogoAndVersion.Height = 35

            Label_Version.Visible = False
            PBox_TwainLogo.Visible = True

            ' The bitmap takes the panel's current width and the height of 35 just set, so the
            ' drawn text fills the strip exactly.
            Using draw As New Bitmap(TLP_LogoAndVersion.Width, TLP_LogoAndVersion.Height, PixelFormat.Format24bppRgb)
                Using g As Graphics = Graphics.FromImage(draw)

                    g.Clear(Color.LightGray)
                    g.InterpolationMode = Drawing2D.InterpolationMode.Bicubic
                    g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

                    Using ctext As New StringFormat(), fntLogo As New Font("Segoe UI", 14.5F, FontStyle.Bold)

                    ctext.Alignment = StringAlignment.Center
                    ctext.LineAlignment = StringAlignment.Center

                    ' Below 345 px the shorter label is drawn right-aligned; from 345 px up the
                    ' longer label is centred. For example, a 300 px strip gets the short,
                    ' far-aligned text.
                    If TLP_LogoAndVersion.Width < 345 Then
                        ctext.Alignment = StringAlignment.Far
                        g.DrawString("AutiSta Sceye " & My.Application.Info.Version.ToString(3), fntLogo, Brushes.White, New Rectangle(0, 0, draw.Width, draw.Height), ctext)

                    Else
                        g.DrawString("AutiSta Sceye TWAIN Version " & My.Application.Info.Version.ToString(3), fntLogo, Brushes.White, New Rectangle(0, 0, draw.Width, draw.Height), ctext)
                    End If
                    End Using

                End Using


                ' A clone is assigned because the Using block disposes draw; the picture box keeps
                ' its own copy, which the next call disposes.
                PBox_TwainLogo.Image = CType(draw.Clone, Image)
                PBox_TwainLogo.SizeMode = PictureBoxSizeMode.Zoom

            End Using

        Else

            TLP_LogoAndVersion.ColumnStyles(0).Width = 0
            TLP_LogoAndVersion.ColumnStyles(1).Width = 50
            TLP_LogoAndVersion.Height = 25

            PBox_TwainLogo.Visible = False
            Label_Version.Visible = True

            ' ToString(3) gives major.minor.build without the revision.
            Label_Version.Text = My.Application.Info.Version.ToString(3)

        End If

    End Sub

    ''' <summary>
    ''' Runs UpdateLogo on width changes only, keeping the last width it handled in a Static
    ''' variable. The first non-zero width always triggers a redraw.
    ''' </summary>
    Private Sub TLP_LogoAndVersion_SizeChanged(sender As Object, e As EventArgs) Handles TLP_LogoAndVersion.SizeChanged

        ' The logo follows the width only: a change of height alone (the height UpdateLogo sets and
        ' the cell puts back) calls it no more, else the two set the height in turn without end.
        Static iLogoWidth As Integer
        If TLP_LogoAndVersion.Width = iLogoWidth Then Return
        iLogoWidth = TLP_LogoAndVersion.Width
        UpdateLogo()

    End Sub


    ''' <summary>
    ''' The three CCC handlers set the button explicitly, send the mode to the camera as feature 230
    ''' and store it under "CCCMode". Unlike the brightness handlers, they do not check
    ''' m_toolboxHelper for Nothing.
    ''' </summary>
    Private Sub RB_CCC_0_Click(sender As Object, e As EventArgs) Handles RB_CCC_0.Click
        RB_CCC_0.Checked = True
        CamControl1.SetSpecialFeatures(230, 0)
        m_toolboxHelper.SetSetting("CCCMode", "0")


    End Sub

    Private Sub RB_CCC_2_Click(sender As Object, e As EventArgs) Handles RB_CCC_2.Click
        RB_CCC_2.Checked = True
        CamControl1.SetSpecialFeatures(230, 2)
        m_toolboxHelper.SetSetting("CCCMode", "2")

    End Sub

    Private Sub RB_CCC_1_Click(sender As Object, e As EventArgs) Handles RB_CCC_1.Click
        RB_CCC_1.Checked = True
        CamControl1.SetSpecialFeatures(230, 1)
        m_toolboxHelper.SetSetting("CCCMode", "1")

    End Sub

    ''' <summary>
    ''' Fast timer: it refreshes the coloured progress bar and the session time display on every
    ''' tick.
    ''' </summary>
    Private Sub m_tmrFastUpdateGUI_Tick(sender As Object, e As EventArgs) Handles m_tmrFastUpdateGUI.Tick
        If m_bFormClosing Then
            ' exit in the process of closing Form1
            Exit Sub
        End If

        UpdateSCColoredProgressbarValue()
        UpdateAutistaSessionTime()
    End Sub


    Private Sub Button_Twain_Transfer_Load(sender As Object, e As EventArgs) Handles Button_Twain_Transfer.Load

    End Sub


    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        gLog.Info("Splitter moved")

        ' Resumes layout on the document panel after the user drags the splitter.
        Panel_Multidok_And_ThumbPreview.ResumeLayout()
    End Sub

#Region "Sidebar"

    ''' <summary>
    ''' Sets up the two sidebar list views, loads the favourites and restores the sidebar splitter.
    ''' In auto-feed mode it collapses the sidebar instead.
    ''' </summary>
    Private Sub Init_GUI_Sidebar()

        ' The stored splitter distance is text, converted with CInt; "128" is the default when no
        ' value is stored.
        Dim iPreviousSplitterDistance As Integer = CInt(m_toolboxHelper.GetSetting("FavSplitterDistance", "128"))

        LV_Print_and_Email.TileSize = New Size(96, 96)
        LV_Print_and_Email.ShowItemToolTips = True

        LV_Favourites.TileSize = New Size(96, 96)
        LV_Favourites.ShowItemToolTips = True

        ' Both lists get the same icon spacing through a direct window message, sent as its
        ' lParam.
        SendMessage(LV_Favourites.Handle, LVM_SETICONSPACING, 0, 5111913)
        SendMessage(LV_Print_and_Email.Handle, LVM_SETICONSPACING, 0, 5111913)

        ' The four fixed entries are keyed to images by file name in the list's image list.
        LV_Print_and_Email.Items.Add("Open").ImageKey = "import_48.png"
        LV_Print_and_Email.Items.Add("Save as").ImageKey = "save_48.png"
        LV_Print_and_Email.Items.Add("Print").ImageKey = "printer_48.png"
        LV_Print_and_Email.Items.Add("Mail").ImageKey = "mail_48.png"

        gLog.Info("8")

        LV_Print_and_Email.BorderStyle = BorderStyle.None
        LV_Favourites.BorderStyle = BorderStyle.None

        LV_Favourites.InsertionMark.AppearsAfterItem = False

        Dim ColorRibbonHover As Color = MyAutoscanRibbon1.MainTLP.BackColor
        LV_Favourites.BackColor = Color.FromArgb(CInt((CInt(&HFF) << 24) Or (CInt(&HDD) << 16) Or (CInt(&HDD) << 8) Or &HDD))

        LV_Print_and_Email.BackColor = Color.FromArgb(CInt((CInt(&HFF) << 24) Or (CInt(&HB2) << 16) Or (CInt(&HB2) << 8) Or &HB2))

        TLP_FavButtons.BackColor = ColorRibbonHover


        m_FavManager.LoadFav(GetFavPath)

        gLog.Info("6")

        ' The first favourite is selected only when loading produced at least one item.
        If LV_Favourites.Items.Count > 0 Then
            LV_Favourites.Items(0).Selected = True
        End If

        If m_bAutoFeedGUI = False Then
            SplitContainer2.SplitterWidth = 5
            ' Enforces a minimum of 128: a stored 90 becomes 128, and a stored 200 stays 200.
            SplitContainer2.SplitterDistance = Math.Max(128, iPreviousSplitterDistance)

            PositionSidebar()

        Else
            ' Collapses only when the distance is not already 0, so a repeat call leaves it alone.
            If SplitContainer2.SplitterDistance <> 0 Then
                SplitContainer2.Panel1Collapsed = True
                SplitContainer2.SplitterDistance = 0
            End If
        End If


    End Sub


#End Region

#Region "RibbonBar"

    Private Sub Init_GUI_RibbonBar()

    End Sub


#End Region


#Region "CamControl1"

    ''' <summary>
    ''' A status of 3 is treated as connected and activates the buttons. Any other status marks the
    ''' camera disconnected, resets the orientation, disables the time scan and deactivates the
    ''' buttons.
    ''' </summary>
    Private Sub CamControl1_ConnectionStatusChanged(sender As Object, e As _DSC_MVCam1Events_ConnectionStatusChangedEvent) Handles CamControl1.ConnectionStatusChanged
        gLog.Info("ConnectionStatusChanged event: " & e.newStatus.ToString)
        ' connected
        If (e.newStatus = 3) Then
            SetButtonsActive(True)

        Else
            ' Cleanup
            m_bCamDisconnected = True

            m_LastCamOrientation = CamOrientation.CamOrientationUnknown

            CheckAndDisableTimeScan()
            SetButtonsActive(False)
        End If

        ' The status is stored before the timer starts, so handle_tmr_connection_status sees the
        ' new value when it fires 800 ms later.
        m_iConnectionStatus = e.newStatus

        ' Each event creates its own timer, held only through its Tick handler.
        Dim tmr As New System.Windows.Forms.Timer()
        tmr.Interval = 800
        AddHandler tmr.Tick, AddressOf handle_tmr_connection_status
        tmr.Enabled = True


    End Sub


    ''' <summary>
    ''' Forwards the detection data unchanged to HandleNewObjectDetected.
    ''' </summary>
    Private Sub CamControl1_NewObjectDetected(ByVal sender As Object, ByVal e As _DSC_MVCam1Events_NewObjectDetectedEvent) Handles CamControl1.NewObjectDetected

        HandleNewObjectDetected(e.status, e.objCounter, e.autoBrightnessSteadyState, e.numValidCorners)

    End Sub

    ''' <summary>
    ''' Forwards the image pointer, size, bit depth, DPI and handled flag to
    ''' Handle_NotifyImageReadyOnMemory2; heigth is the event's own member name.
    ''' </summary>
    Private Sub CamControl1_NotifyImageReadyOnMemory2(sender As Object, e As _DSC_MVCam1Events_NotifyImageReadyOnMemory2Event) Handles CamControl1.NotifyImageReadyOnMemory2

        Handle_NotifyImageReadyOnMemory2(e.pImg, e.width, e.heigth, e.bitperpixel, e.dPI, e.handled)

    End Sub


    ''' <summary>
    ''' Forwards the registration status to HandleUserRegistration_AutoScanAndColCalibCorr.
    ''' </summary>
    Private Sub CamControl1_ReRegisterUserLicence(sender As Object, e As _DSC_MVCam1Events_ReRegisterUserLicenceEvent) Handles CamControl1.ReRegisterUserLicence


        HandleUserRegistration_AutoScanAndColCalibCorr(e.status)


    End Sub

#End Region


    ''' <summary>
    ''' Refits the camera control whenever its host panel changes size.
    ''' </summary>
    Private Sub Panel_Cam_SizeChanged(sender As Object, e As EventArgs) Handles Panel_Cam.SizeChanged

        ResizeCamControl()

    End Sub






End Class
