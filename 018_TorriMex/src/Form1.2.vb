' Partial Form1 code for a borderless main window: it sets up the form and its help button,
' toggles maximize, and answers Windows hit-test messages so the client edges behave as a title
' bar and resize frame. It also loads saved settings (document name, target folder, resolution,
' contrast) and runs the close-down sequence. That sequence stops timers, shuts down the camera
' control, updates the shared TWAIN transfer data and removes temporary folders and tokens. Both
' the close-down and the abort helper branch on m_bAutoFeedGUI, which marks the TWAIN auto-feed
' mode.
Imports Newtonsoft.Json

Imports System.Drawing.Drawing2D

Imports SCColoredProgressBar40

Imports System.Threading

Imports System.Drawing.Text

Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Imports System.Management

Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Toggles between maximized and normal, so any state other than maximized (including
    ''' minimized) becomes maximized.
    ''' </summary>
    Private Sub HandleMaximized()

        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If

    End Sub

    Private Sub InitForm()



        ' Double buffering reduces flicker when the custom-drawn form repaints.
        Me.DoubleBuffered = True

        m_bCtrlKeyPressed = False


        Btn_Form_Help.Text = ""

        Btn_Form_Help.FlatAppearance.BorderSize = 0
        Btn_Form_Help.FlatStyle = FlatStyle.Flat
        Btn_Form_Help.BackColor = Color.Transparent
        Btn_Form_Help.FlatAppearance.MouseDownBackColor = Color.Transparent
        Btn_Form_Help.FlatAppearance.MouseOverBackColor = m_FormFrameColorLight
        Btn_Form_Help.FlatAppearance.CheckedBackColor = Color.Transparent


        Btn_Form_Help.Text = ""

        ' In auto-feed mode the fixed TWAIN caption is set only if the current text lacks "TWAIN".
        ' An auto-feed form whose text already contains "TWAIN" falls through to cProgramTitle,
        ' the same as normal mode.
        If m_bAutoFeedGUI And Not Me.Text.Contains("TWAIN") Then
            Me.Text = "Sceye Docs & Pages TWAIN"
        Else
            Me.Text = cProgramTitle

        End If

    End Sub

    Private Sub ResizeForm()

        Dim clsName As String
        ' The key returned by the start entry must be passed back to CreateEndEntry with the same
        ' id, so the pair brackets the resize work.
        clsName = m_TimingManager.CreateStartEntry(104)

        ' Keeps the help button pinned 7 pixels from the right edge on the top row. Re-running
        ' this on every resize is what keeps it anchored.
        Btn_Form_Help.Location = New Point(Me.ClientSize.Width - 4 - 3, 0)

        ' Shrinks the button to 1x1 pixel, and only when its size differs, so repeated resizes do
        ' not reassign an unchanged size.
        If Btn_Form_Help.Width <> 1 Or Btn_Form_Help.Height <> 1 Then
            Btn_Form_Help.Size = New Size(1, 1)
        End If

        m_TimingManager.CreateEndEntry(104, clsName)


    End Sub

    ''' <summary>
    ''' Hit testing for the window's client edges. Reporting caption, edge and corner codes for
    ''' WM_NCHITTEST (132) lets Windows drag and resize the window from them; points outside the
    ''' client area (the standard title bar and frame) get the default codes.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Const WM_NCHITTEST As Integer = 132
        Const HTBOTTOMLEFT As Integer = 16
        Const HTBOTTOMRIGHT As Integer = 17
        Const HTBOTTOM As Integer = 15
        Const HTCAPTION As Integer = 2
        Const HTLEFT As Integer = 10
        Const HTRIGHT As Integer = 11
        Const HTTOP As Integer = 12
        Const HTTOPLEFT As Integer = 13
        Const HTTOPRIGHT As Integer = 14
        Const BORDERWIDTH As Integer = 3
        Const TITLEBARHEIGHT As Integer = 1


        Select Case m.Msg
            Case WM_NCHITTEST

                ' These values are not used below. The hit test works from cp.
                Dim x As Integer = m.LParam.ToInt64 And &HFFFFL
                Dim y As Integer = (m.LParam.ToInt64 And &HFFFF0000) >> 16

                ' LParam packs the screen coordinates. The Point(Integer) constructor splits the
                ' low and high words into X and Y, and PointToClient then maps them into client
                ' coordinates.
                Dim cp As Point = New Point(m.LParam.ToInt32())
                cp = Me.PointToClient(cp)

                ' Points on the standard frame or title bar outside the client area go to the base
                ' handler unchanged.
                If Not Me.ClientRectangle.Contains(cp) Then
                    MyBase.WndProc(m)
                    Return
                End If

                ' With TITLEBARHEIGHT 1, only client row 0 counts as caption, minus 3 pixels at
                ' each end that are left for the corners. Example: on an 800x600 client, (400,0)
                ' returns HTCAPTION, but (2,0) does not.
                If (cp.Y < TITLEBARHEIGHT And cp.X > BORDERWIDTH And cp.X < Me.ClientSize.Width - BORDERWIDTH) Then

                    m.Result = CType(HTCAPTION, IntPtr)
                    Return

                Else
                    ' Edge resizing is offered only in the Normal state. A maximized window gets
                    ' only the caption behaviour above, and otherwise the default handling.
                    If Me.WindowState = FormWindowState.Normal Then

                        'Lower Right
                        If (cp.X >= Me.ClientSize.Width - 1 And cp.Y >= Me.ClientSize.Height - 1) Then
                            m.Result = CType(HTBOTTOMRIGHT, IntPtr)
                            Return
                        End If

                        'Left Side
                        If cp.X < BORDERWIDTH Then

                            ' Example: on an 800x600 client, (1,300) has X<3 and 3<Y<597, so it
                            ' returns HTLEFT. (1,1) returns HTTOPLEFT, and (1,599) returns
                            ' HTBOTTOMLEFT.
                            If cp.Y > BORDERWIDTH And cp.Y < Me.ClientSize.Height - BORDERWIDTH Then
                                m.Result = CType(HTLEFT, IntPtr)
                                Return
                            ElseIf cp.Y < BORDERWIDTH Then 'Top Left
                                m.Result = CType(HTTOPLEFT, IntPtr)
                                Return
                            ElseIf cp.Y > Me.ClientSize.Height - BORDERWIDTH Then
                                m.Result = CType(HTBOTTOMLEFT, IntPtr)
                                Return
                            End If
                        End If

                        'Right Side
                        If cp.X > Me.ClientSize.Width - BORDERWIDTH Then
                            If cp.Y > BORDERWIDTH And cp.Y < Me.ClientSize.Height - BORDERWIDTH Then
                                m.Result = CType(HTRIGHT, IntPtr)
                                Return
                            ElseIf cp.Y < BORDERWIDTH Then 'Top Right
                                m.Result = CType(HTTOPRIGHT, IntPtr)
                                Return
                            ElseIf cp.Y > Me.ClientSize.Height - BORDERWIDTH Then
                                m.Result = CType(HTBOTTOMRIGHT, IntPtr)
                                Return
                            End If
                        End If

                        'Bottom side
                        If cp.Y > Me.ClientSize.Height - BORDERWIDTH Then
                            ' Reached only when no side check above has returned. For example,
                            ' (400,599) on a 600-high client returns HTBOTTOM.
                            m.Result = CType(HTBOTTOM, IntPtr)
                            Return

                            'Top Side
                        ElseIf cp.Y < BORDERWIDTH Then
                            m.Result = CType(HTTOP, IntPtr)
                            Return

                        End If


                    End If
                End If
        End Select

        ' Every message not answered above, including hit tests in the interior of the client
        ' area, gets default processing.
        MyBase.WndProc(m)

    End Sub

    Private Sub ReadRegistryAndInitValues()

        ' Drops any earlier registry helper, so calling this method again starts from a fresh
        ' instance.
        If m_clsRegistry IsNot Nothing Then
            m_clsRegistry = Nothing
        End If

        m_clsRegistry = New ClsRegistry("Software\Telratro\sceye6\sceye-DocsAndPages")

        If m_bAutoFeedGUI Then
            ' In auto-feed mode the stored autoname is ignored, and a fixed pattern is used
            ' instead.
            m_strDateiName = "Twain #000#"
        Else
            m_strDateiName = m_toolboxHelper.GetSetting("Autoname", "")
        End If

        MyAutoscanRibbon1.DocumentName = m_strDateiName

        m_strLastTargetFolder = m_toolboxHelper.GetSetting("LastTargetFolder", "C:\")

        Dim strValue As String = m_toolboxHelper.GetSetting("Resolution", "300")
        ' Only these five resolutions are accepted. Any other stored text leaves m_iSaveDPI at its
        ' current value.
        If strValue = "100" Or strValue = "150" Or strValue = "200" Or strValue = "300" Or strValue = "400" Then
            m_iSaveDPI = CInt(CLng(strValue))
        End If

        strValue = m_toolboxHelper.GetSetting("Contrast", "10")
        ' Contrast is applied only when it is numeric and from 0 to 100. "1e3" passes IsNumeric
        ' but becomes 1000 and is skipped. A rejected value leaves both the camera and m_iContrast
        ' unchanged.
        If IsNumeric(strValue) Then
            Dim iContrast As Integer = CInt(strValue)
            If iContrast >= 0 And iContrast <= 100 Then
                CamControl1.SetContrast(iContrast)
                m_iContrast = iContrast
            End If
        End If

    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Raised first so that other code checking this flag can see the form is closing while the
        ' timers are stopped.
        m_bFormClosing = True

        If m_tmrUpdateGUI IsNot Nothing Then
            m_tmrUpdateGUI.Enabled = False
        End If
        If m_tmrFastUpdateGUI IsNot Nothing Then
            m_tmrFastUpdateGUI.Enabled = False
        End If

        ' If start-up never completed phase 0, the only work here is signalling an abort when a
        ' /TRANSFER argument is present (matched ignoring case). The full close-down below is
        ' skipped.
        If Not m_bPhase_0_Completed Then
            If My.Application.CommandLineArgs IsNot Nothing AndAlso My.Application.CommandLineArgs.Count > 0 Then
                For Each strArg As String In My.Application.CommandLineArgs
                    If strArg IsNot Nothing AndAlso strArg.Trim().Length > 0 AndAlso strArg.ToUpper() = "/TRANSFER" Then
                        SetTwainUserAbortToken()
                    End If
                Next
            End If
        Else
            If m_tmrAutoFeedGUITransferButton IsNot Nothing Then
                m_tmrAutoFeedGUITransferButton.Enabled = False
            End If
            If m_tmrExportProgress IsNot Nothing Then
                m_tmrExportProgress.Enabled = False
            End If
            If m_tmrTWAINKeepAlive IsNot Nothing Then
                m_tmrTWAINKeepAlive.Enabled = False
                m_tmrTWAINKeepAlive = Nothing
            End If

            ' Exceptions from the camera shutdown are swallowed so that the remaining close-down
            ' steps still run.
            Try
                If CamControl1 IsNot Nothing Then
                    CamControl1.ExitControl()
                End If
            Catch ex As Exception
            End Try

            ' A user abort is reported unless the close was flagged as part of a completed
            ' transfer. The keep-alive token is cleared in both cases.
            If Not m_bAutoFeedCloseAppWithTransfer Then
                SetTwainUserAbortToken()
            End If

            ClearTwainKeepAliveToken()

            If m_lstFoldersToDeleteOnExit IsNot Nothing Then
                For Each strFolder As String In m_lstFoldersToDeleteOnExit
                    ' Each folder has its own Try, so one failed delete does not stop the others.
                    Try
                        Directory.Delete(strFolder, True)
                    Catch ex As Exception
                    End Try
                Next
            End If

            If m_tmrHeartBeat IsNot Nothing Then
                m_tmrHeartBeat.Enabled = False
            End If

            ' Waits briefly after the heartbeat timer is disabled and before the program token is
            ' removed.
            Thread.Sleep(200)

            RemoveProgramToken()

            ' The session marker is written only in auto-feed mode, and only when a marker file
            ' exists in the application folder.
            If File.Exists(My.Application.Info.DirectoryPath & "\AUTISTA_INSTALLATION") AndAlso m_bAutoFeedGUI Then
                WriteAutistaSessionMarker()
            End If

            If m_ScanBuffer IsNot Nothing Then
                m_ScanBuffer.Clear()
            End If
        End If

    End Sub

    Private Sub SetTwainUserAbortToken()

        ' Does nothing outside auto-feed mode. The mutex holds exclusive access while the transfer
        ' data is reloaded and its UserAbort flag is set to 1.
        If m_bAutoFeedGUI Then
            m_TwainTransferDataMutex.WaitOne()
            m_TwainTransferData.Load()
            m_TwainTransferData.UserAbort = 1
            m_TwainTransferDataMutex.ReleaseMutex()
        End If

    End Sub

End Class
