' Keeps a per-user "Running" registry marker, turns main-form key presses into document, viewer,
' camera and favourite actions, and provides the camera toggles and favourite storage those
' shortcuts use. The three token methods share one guard: in auto-feed mode they lock
' m_TwainTransferDataMutex, reload m_TwainTransferData and leave the registry untouched while
' KeepAlive is set. Form1_KeyUp is the main dispatcher. It first checks the lock flags
' m_bLockEvents, m_bLockSnapshot and m_bLockKeyEventsDuringDocumentNaming, then forwards each key
' to m_MultiDok, CamControl1, the ribbon or the helpers below. Favourites are created through a
' dialog, added to m_FavManager and saved at once to the path from GetFavPath.
Imports System
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Drawing.Imaging
Imports SCColoredProgressBar40
Imports Cyotek.Windows.Forms
Imports SceyeSphereToolboxNET
Imports SceyeSphereToolboxNET.Sphere_Custom_Error_Codes
Imports SceyeSphereToolboxNET.Sph_MultiPartConverter
Imports FolderBrowserEx
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading.Thread
Imports System.Management
Imports System.Xml.Serialization
Imports Newtonsoft.Json
Imports log4net
Imports log4net.Appender
Imports log4net.Layout

Imports SC_MVCAM1Lib
Imports AxSC_MVCAM1Lib
Imports Newtonsoft.Json.Linq
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the string "1" to the "Running" value under the current user's key, creating the key
    ''' first if it is missing. In auto-feed mode with KeepAlive set it returns without touching the
    ''' registry.
    ''' </summary>
    Private Sub SetProgramToken()
        If Me.m_bAutoFeedGUI Then
            ' The mutex is held only around Load and the KeepAlive read, and it is released on
            ' both the early-return path and the fall-through path so other users of the transfer
            ' data are not blocked.
            Me.m_TwainTransferDataMutex.WaitOne()
            Me.m_TwainTransferData.Load()
            If Me.m_TwainTransferData.KeepAlive Then
                Me.m_TwainTransferDataMutex.ReleaseMutex()
                Return
            End If
            Me.m_TwainTransferDataMutex.ReleaseMutex()
        End If
        Dim App_regkey As Microsoft.Win32.RegistryKey
        App_regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\Sceye-DocsAndPages", True)

        ' If creating the key fails, the exception is swallowed and App_regkey stays Nothing, so
        ' the write below is skipped and the method ends quietly.
        If App_regkey Is Nothing Then
            Try
                Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Telratro\sceye6\Sceye-DocsAndPages")
                App_regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\Sceye-DocsAndPages", True)
            Catch ex As Exception

            End Try
        End If

        If Not App_regkey Is Nothing Then
            App_regkey.SetValue("Running", "1", Microsoft.Win32.RegistryValueKind.String)
            App_regkey.Close()
            App_regkey = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Deletes the "Running" value that SetProgramToken writes, using the same KeepAlive guard. A
    ''' missing key does nothing, and a failed delete, such as when the value is absent, is
    ''' swallowed.
    ''' </summary>
    Private Sub RemoveProgramToken()
        If Me.m_bAutoFeedGUI Then
            Me.m_TwainTransferDataMutex.WaitOne()
            Me.m_TwainTransferData.Load()
            If Me.m_TwainTransferData.KeepAlive Then
                Me.m_TwainTransferDataMutex.ReleaseMutex()
                Return
            End If
            Me.m_TwainTransferDataMutex.ReleaseMutex()
        End If
        Dim App_regkey As Microsoft.Win32.RegistryKey
        App_regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\Sceye-DocsAndPages", True)

        If Not App_regkey Is Nothing Then
            Try
                App_regkey.DeleteValue("Running")
            Catch ex As Exception

            End Try
            App_regkey.Close()
            App_regkey = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Reports True only when the "Running" value exists and its text is exactly "1". A missing
    ''' key, a missing value, any other text, or auto-feed mode with KeepAlive set all give False.
    ''' </summary>
    Private Function IsProgramTokenPresent() As Boolean
        Dim bResult As Boolean = False
        If Me.m_bAutoFeedGUI Then
            Me.m_TwainTransferDataMutex.WaitOne()
            Me.m_TwainTransferData.Load()
            If Me.m_TwainTransferData.KeepAlive Then
                Me.m_TwainTransferDataMutex.ReleaseMutex()
                Return False
            End If
            Me.m_TwainTransferDataMutex.ReleaseMutex()
        End If
        Dim App_regkey As Microsoft.Win32.RegistryKey
        App_regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\Sceye-DocsAndPages", True)

        If Not App_regkey Is Nothing Then
            ' Each GetValue call reads the registry again, and the Nothing check comes first so
            ' that ToString is never called on a missing value.
            If Not App_regkey.GetValue("Running") Is Nothing Then
                If App_regkey.GetValue("Running").ToString = "1" Then
                    bResult = True
                End If
            End If
            App_regkey.Close()
            App_regkey = Nothing
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Tracks whether Ctrl was held on the last key-down in m_bCtrlKeyPressed. Any key pressed
    ''' without Ctrl clears the flag.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If m_bLockEvents Or m_bLockSnapshot Then
            If e.KeyCode = Keys.Space Or e.KeyCode = Keys.Enter Then

            End If
        End If
        If e.Control Then
            m_bCtrlKeyPressed = True
        Else
            m_bCtrlKeyPressed = False
        End If
    End Sub
    ''' <summary>
    ''' Returns the text from the last dot to the end, dot included. For example, "scan.page.tif"
    ''' gives ".tif". A name without a dot, or whose only dot is its first character (such as
    ''' ".tif"), gives "" because point must be greater than 0.
    ''' </summary>
    Private Function GetFileExtension(ByVal strFilename As String) As String
        Dim point As Integer = strFilename.LastIndexOf(".")
        Dim strResult As String = ""
        If point > 0 Then
            strResult = strFilename.Substring(point)
        End If
        Return strResult
    End Function

    ''' <summary>
    ''' Handles all shortcuts via the main form. 
    ''' Toolstrip/Ribbon commands are handled directly by the events of the noted controls.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Form1_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp

        ' While a snapshot or event lock is active, Space, Enter and Backspace are swallowed so
        ' that no new capture, document or merge can start mid-operation. Other shortcuts still
        ' pass through.
        If (m_bLockEvents Or m_bLockSnapshot) AndAlso (e.KeyCode = Keys.Space Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Back) Then
            Return
        End If

        ' This flag is set by F2 below, and while it is set this handler ignores every key, so
        ' typing a document name cannot trigger shortcuts.
        If m_bLockKeyEventsDuringDocumentNaming Then Return

        Select Case e.KeyCode

            ' The merge runs only for Ctrl+Backspace with no other modifier, so a plain Backspace
            ' does nothing here.
            Case Keys.Back
                ' merge/combine
                ' only if no viewer active
                If m_MultiDok.ViewerActive Then Return
                ' ignore if shift pressed
                If Not e.Control OrElse e.Shift OrElse e.Alt Then Return
                ' merge
                m_MultiDok.MergeCurrentDocumentWithPreviousDocument()

            Case Keys.Enter
                ' create new empty document if no viewer active
                If Not m_MultiDok.ViewerActive Then
                    ' Ctrl+Enter splits the current document, and plain Enter creates an empty
                    ' document or highlights one. Handled is set even when a viewer is open and
                    ' nothing happens.
                    If e.Control Then
                        m_MultiDok.SplitDocument("")
                    Else
                        m_MultiDok.CreateOrHighlightEmptyDocument(True)
                    End If
                End If
                e.Handled = True

            Case Keys.Escape
                ' close viewer
                If m_MultiDok.ViewerActive Then
                    m_MultiDok.CloseDocViewer(True)
                End If

            Case Keys.Space, Keys.OemPeriod
                ' do autoscan (snapshot) if allowed

                If Not m_bUseConfigFile Then

                    ' Without a config file, a snapshot is started by enabling Timer_Snapshot. It
                    ' is blocked by the snapshot lock, by an active rename, or when the autoscan
                    ' button is activated and EnableScanButtonDuringAutoscan is 0.
                    If (Not m_bLockSnapshot) AndAlso (Not m_MultiDok.IsRenameActive) AndAlso Not (MyAutoscanRibbon1.ARTButton_Sceye_AutoScan.ButtonState = AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Activated And m_Options.EnableScanButtonDuringAutoscan = 0) Then
                        Timer_Snapshot.Enabled = True
                    End If
                    e.Handled = True
                    Return
                Else
                    ' With a config file, Ctrl+Space or Ctrl+period is the multiscan shortcut. It
                    ' works only when AutoCut is 4: m_iMultiscanShortCutState is set to 1 before
                    ' the timer starts. Any other AutoCut value shows a message and captures
                    ' nothing.
                    If e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then

                        If m_configFile.AutoCut = 4 Then
                            m_iMultiscanShortCutState = 1
                            If Not m_bLockSnapshot Then
                                Timer_Snapshot.Enabled = True
                            End If
                            e.Handled = True
                        Else
                            MsgBox("Shortcut available for multiscan mode only.", MsgBoxStyle.Information, "Information")
                            e.Handled = True
                        End If
                        Return
                    End If
                    If Not m_bLockSnapshot Then
                        Timer_Snapshot.Enabled = True
                    End If

                End If
                e.Handled = True

            Case Keys.W

                ' Ctrl+W alone runs white calibration. Ctrl+Alt+W does not, because of the Not
                ' e.Alt test. Instead it flips the ButtonManualWhiteBalance setting and shows or
                ' hides that button's column, with a width of 55 or 0.
                If e.Control AndAlso Not e.Shift AndAlso Not e.Alt Then
                    ' do white calibration
                    DoWhiteCalibration()
                End If
                If e.Alt AndAlso e.Control Then
                    If m_toolboxHelper.GetSetting("ButtonManualWhiteBalance", "0") = "1" Then
                        m_toolboxHelper.SetSetting("ButtonManualWhiteBalance", "0")
                        TLP_Scan_Buttons.ColumnStyles.Item(2).Width = 0
                    Else
                        m_toolboxHelper.SetSetting("ButtonManualWhiteBalance", "1")
                        TLP_Scan_Buttons.ColumnStyles.Item(2).Width = 55
                    End If
                End If


            Case Keys.D1

                ' Ctrl plus a top-row digit runs a favourite by zero-based index. D1 maps to 0 and
                ' D0 maps to 9, the tenth favourite. Shift or Alt cancels it.
                If Not e.Control OrElse e.Shift OrElse e.Alt Then
                    Exit Select
                End If
                ' favourite 1
                Favourites_Shortcut(0)

            Case Keys.D2

                If Not e.Control OrElse e.Shift OrElse e.Alt Then
                    Exit Select
                End If
                ' favourite 2
                Favourites_Shortcut(1)

            Case Keys.D3

                If Not e.Control OrElse e.Shift OrElse e.Alt Then
                    Exit Select
                End If
                ' favourite 3
                Favourites_Shortcut(2)

            Case Keys.D4

                If Not e.Control OrElse e.Shift OrElse e.Alt Then
                    Exit Select
                End If
                ' favourite 4
                Favourites_Shortcut(3)

            Case Keys.D5

                If Not e.Control OrElse e.Shift OrElse e.Alt Then
                    Exit Select
                End If
                ' favourite 5
                Favourites_Shortcut(4)

            Case Keys.D6

                If Not e.Control OrElse e.Shift OrElse e.Alt Then
                    Exit Select
                End If
                ' favourite 6
                Favourites_Shortcut(5)

            Case Keys.D7

                If Not e.Control OrElse e.Shift OrElse e.Alt Then
                    Exit Select
                End If
                ' favourite 7
                Favourites_Shortcut(6)

            Case Keys.D8

                If Not e.Control OrElse e.Shift OrElse e.Alt Then
                    Exit Select
                End If
                ' favourite 8
                Favourites_Shortcut(7)

            Case Keys.D9

                If Not e.Control OrElse e.Shift OrElse e.Alt Then
                    Exit Select
                End If
                ' favourite 9
                Favourites_Shortcut(8)

            Case Keys.D0

                If Not e.Control OrElse e.Shift OrElse e.Alt Then
                    Exit Select
                End If
                ' favourite 10
                Favourites_Shortcut(9)

            Case Keys.L

                ' With a viewer open, L belongs to the viewer: only Ctrl+L acts, rotating left,
                ' and Alt+L is ignored. Without a viewer, Ctrl+L toggles the LED and Alt+L toggles
                ' the laser.
                If m_MultiDok.ViewerActive Then
                    If e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        ' rotate left 
                        m_MultiDok.SendViewerCommand(MyAutoscanRibbon.ButtonIdentifier.ButtonEditRotate90Left)
                    End If
                    Exit Select
                End If
                If e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                    ToggleLight()
                    Exit Select
                ElseIf Not e.Control AndAlso e.Alt AndAlso Not e.Shift Then
                    ToggleLaser()
                    Exit Select
                End If
            Case Keys.R

                If Not m_MultiDok.ViewerActive OrElse Not e.Control OrElse e.Alt OrElse e.Shift Then
                    Exit Select
                End If
                ' rotate right 
                m_MultiDok.SendViewerCommand(MyAutoscanRibbon.ButtonIdentifier.ButtonEditRotate90Right)

            Case Keys.T
                If Not e.Control OrElse e.Alt OrElse e.Shift Then
                    Exit Select
                End If

                ' Transfer runs only when exactly one favourite is selected. Its Tag must hold a
                ' FavData, or DirectCast throws. The data is then assigned back to the same item's
                ' Tag.
                If LV_Favourites.SelectedItems.Count = 1 Then

                    With LV_Favourites.SelectedItems(0)
                        Dim data As FavData = DirectCast(.Tag, FavData)
                        DoTransferFiles_Favourites(data, False)
                        .Tag = data
                    End With
                End If

            Case Keys.E
                If Not e.Control OrElse e.Alt OrElse e.Shift Then
                    Exit Select
                End If

                UserAction_SendMail()
                Exit Select


            Case Keys.F

                If e.Control AndAlso e.Alt AndAlso Not e.Shift Then

                    ' Ctrl+Alt+F flips ForceOverwrite. Because an unset value reads as "1", the
                    ' first press on a fresh install disables it.
                    If m_toolboxHelper.GetSetting("ForceOverwrite", "1") = "0" Then
                        m_toolboxHelper.SetSetting("ForceOverwrite", "1")
                        MsgBox("Force overwrite enabled.", MsgBoxStyle.Information, "Sceye Docs&Pages special features")
                    Else
                        m_toolboxHelper.SetSetting("ForceOverwrite", "0")
                        MsgBox("Force overwrite disabled.", MsgBoxStyle.Information, "Sceye Docs&Pages special features")
                    End If
                End If

            Case Keys.M

                ' Ctrl+Alt+M opens the manual licence dialog, passing the camera serial number.
                ' The dialog is disposed as soon as it closes, and the handler returns straight
                ' away.
                If e.Control AndAlso e.Alt Then
                    'enter key
                    Dim frmEnterLicense As frmEnterLicenseManually
                    Dim lic_Result As DialogResult
                    frmEnterLicense = New frmEnterLicenseManually(m_clsLanguage, CamControl1.GetSerialNum())
                    lic_Result = frmEnterLicense.ShowDialog(Me)
                    frmEnterLicense.Dispose()
                    frmEnterLicense = Nothing
                    Return
                End If

            Case Keys.C

                ' Ctrl+C, Ctrl+X and Ctrl+V act on pages even with Shift held. Only Alt blocks
                ' them.
                If Not e.Control OrElse e.Alt Then
                    Exit Select
                End If
                m_MultiDok.Clipboard_CopyPages()

            Case Keys.X
                If Not e.Control OrElse e.Alt Then
                    Exit Select
                End If
                m_MultiDok.Clipboard_CutPages()

            Case Keys.V
                If Not e.Control OrElse e.Alt Then
                    Exit Select
                End If
                m_MultiDok.Clipbard_PastePages()

            Case Keys.A
                If Not e.Control OrElse e.Alt OrElse e.Shift Then
                    Exit Select
                End If

                ' Ctrl+A selects all documents, but only on the Docs or Sceye ribbon tab. On other
                ' tabs the key falls through unhandled.
                If Not (((Me.MyAutoscanRibbon1.GetCurrentTab() = MyAutoscanRibbon.AutoscanRibbonTab.Docs)) Or ((Me.MyAutoscanRibbon1.GetCurrentTab() = MyAutoscanRibbon.AutoscanRibbonTab.Sceye))) Then
                    Exit Select
                End If

                m_MultiDok.SelectAllDocuments()
                Return

            Case Keys.F1

                ShowHelp()

            Case Keys.F2

                ' The rename starts before the lock flag is set, and from then on the guard at the
                ' top of this handler ignores all keys.
                m_MultiDok.RenameDocument()
                m_bLockKeyEventsDuringDocumentNaming = True

            Case Keys.Subtract

                ' Numpad minus or plus with Ctrl alone goes to ChangeContrast. Any other
                ' combination, including Ctrl with Shift, changes brightness by one step.
                If e.Control AndAlso (Not e.Shift) AndAlso (Not e.Alt) Then
                    ChangeContrast(-5)
                Else
                    ChangeBrightness(-1)
                End If


            Case Keys.Add

                If e.Control AndAlso (Not e.Shift) AndAlso (Not e.Alt) Then
                    ChangeContrast(5)
                Else
                    ChangeBrightness(1)
                End If


            Case Keys.Multiply

                If e.Control AndAlso Not e.Shift AndAlso Not e.Alt Then
                    ChangeContrast(30, True)
                Else
                    ' Without Ctrl alone, numpad multiply passes 65536 to ChangeBrightness, which
                    ' sends it to the camera unclamped.
                    ChangeBrightness(65536)
                End If


            Case Keys.Divide

                ToggleColormode()

            Case Keys.Delete 'Delete

                ' Delete marked pages
                ' allowed when performing auto cut

                Dim aFocussedControl As Control = FindFocussedControl(Me)
                ' Delete removes selected pages only when the deepest focused control's type name
                ' contains "ListView", no modifier is held, and the Docs, Sceye or Pages tab is
                ' current. Otherwise it is ignored, so Delete in text fields is unaffected.
                If aFocussedControl IsNot Nothing AndAlso aFocussedControl.GetType().ToString.Contains("ListView") AndAlso Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift AndAlso (Me.MyAutoscanRibbon1.GetCurrentTab() = MyAutoscanRibbon.AutoscanRibbonTab.Docs Or Me.MyAutoscanRibbon1.GetCurrentTab() = MyAutoscanRibbon.AutoscanRibbonTab.Sceye Or Me.MyAutoscanRibbon1.GetCurrentTab() = MyAutoscanRibbon.AutoscanRibbonTab.Pages) Then
                    m_MultiDok.DeleteCurrentlySelectedPages()
                    Return
                End If



                Exit Select
            Case Keys.K

                If Not e.Control OrElse Not e.Alt OrElse e.Shift Then
                    Exit Select
                End If

                ' Ctrl+Alt+K runs size calibration, then starts a new 500 ms timer that calls
                ' Handle_Timer_UpdateScanFormatLabel. Each press creates a separate timer.
                DoSizeCalibration(False)
                Dim myTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer() With {
                    .Interval = 500
                }
                AddHandler myTimer.Tick, AddressOf Handle_Timer_UpdateScanFormatLabel
                myTimer.Enabled = True
                Return
        End Select

    End Sub

    ''' <summary>
    ''' Walks down the ActiveControl chain while each level is a ContainerControl and returns the
    ''' last control reached. A control that is not a container is returned as is. A container with
    ''' no active control yields Nothing, which is why the Delete case checks for Nothing.
    ''' </summary>
    Private Function FindFocussedControl(ByVal ctr As Control) As Control

        Dim con As ContainerControl
        con = TryCast(ctr, ContainerControl)
        Do Until con Is Nothing
            ctr = con.ActiveControl
            con = TryCast(ctr, ContainerControl)
        Loop
        Return ctr
    End Function

    Private Sub ToggleLaser()
        ' A status of 1 switches the laser off. Any other status switches it on. The new state is
        ' also stored in the "Laser" setting.
        If CamControl1.GetLaserStatus() = 1 Then
            Me.CamControl1.LaserSwitch(0)
            Me.m_toolboxHelper.SetSetting("Laser", "0")
        Else
            Me.CamControl1.LaserSwitch(1)
            Me.m_toolboxHelper.SetSetting("Laser", "1")
        End If
    End Sub

    Private Sub ToggleLight()
        ' Works like ToggleLaser for the LED, and also syncs the ribbon button: state 0 with its
        ' off caption, or state 2 with its flash caption.
        If CamControl1.GetLEDStatus() = 1 Then
            Me.CamControl1.LEDSwitch(0)
            Me.m_toolboxHelper.SetSetting("Light", "0")
            Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ButtonState = 0
            Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ToggleButtonText = "Licht aus"

        Else
            Me.CamControl1.LEDSwitch(1)
            Me.m_toolboxHelper.SetSetting("Light", "1")
            Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ButtonState = 2
            Me.MyAutoscanRibbon1.ARTButton_Sceye_Light.ToggleButtonText = "LED-Blitz"
        End If

    End Sub

    Private Sub ToggleColormode()

        ' Cycles colour mode 1 to 2 to 3 and back to 1, setting the ribbon toggle before applying
        ' the mode. Any other value of m_iColormode leaves everything unchanged.
        Select Case m_iColormode
            Case 1
                'colour
                Me.MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonColormodeGrayscale)
                Me.SetColormode(2, True)
            Case 2
                'grayscale
                Me.MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonColormodeBlackWhite)
                Me.SetColormode(3, True)

            Case 3
                'bw
                Me.MyAutoscanRibbon1.SetToggleState(1, MyAutoscanRibbon.ToggleButton.ButtonColormodeColor)
                Me.SetColormode(1, True)

        End Select


    End Sub

    Private Sub ChangeContrast(ByVal iDelta As Integer, Optional ByVal bDirectValue As Boolean = False)

        If Not bDirectValue Then
        End If

    End Sub

    Private Sub ChangeBrightness(ByVal iDelta As Integer)
        ' adjust current brightness value
        Dim iBrightness As Integer

        ' The ribbon is notified with the raw delta before any limit is applied, so it sees 65536
        ' as well as the ordinary steps.
        Me.MyAutoscanRibbon1.NotifyBrightness(iDelta)

        ' The special value 65536 is sent to the camera as is, skipping both the read of the
        ' current value and the clamp below.
        If iDelta = 65536 Then
            Me.CamControl1.SetBrightness(65536)
            Return
        End If

        iBrightness = Me.CamControl1.GetBrightness()

        ' The current camera value plus the delta is kept within 1 to 27. For example, 27 + 1 = 28
        ' becomes 27, and 1 − 1 = 0 becomes 1.
        iBrightness += iDelta
        ' force limits
        If iBrightness < 1 Then iBrightness = 1
        If iBrightness > 27 Then iBrightness = 27

        Me.CamControl1.SetBrightness(iBrightness)

    End Sub

    Private Sub DoFinishBuffer()
        ' Only in page snapshot mode does this stop the page timeout timer. Otherwise it does
        ' nothing.
        If Me.m_bPageSnapshotMode Then
            AbortPageTimeOutTimer()
        End If

    End Sub

    ''' <summary>
    ''' Opens the help page with the system's default handler for the address.
    ''' </summary>
    Private Sub ShowHelp()
        System.Diagnostics.Process.Start("https://docs-support.example/service/downloads/")
    End Sub

#Region "Favourites"
    Private Sub AddFavourite()


        Dim FD As FavData
        FD = New FavData()

        Dim frmFav As frmFavourite
        frmFav = New frmFavourite

        frmFav.SetLanguage(m_clsLanguage)

        ' The PDF-plus option is disabled unless the camera serial has the "PDFP" feature.
        If Me.CheckSceyeFeature("PDFP", Me.CamControl1.GetSerialNum) = False Then
            frmFav.RButton_PdfPlus.Enabled = False
        End If


        ' set default value for persist counter
        frmFav.RB_Group1.Checked = True
        frmFav.TBox_PersistCounter.Text = "1"

        Dim res As DialogResult
        res = frmFav.ShowDialog(Me)

        ' Acceptance is decided by the form's m_bOK flag, not by the DialogResult. The new
        ' favourite gets a fresh GUID as its identifier and is saved to disk at once, before it is
        ' selected.
        If frmFav.m_bOK Then
            ' read out favourite data
            frmFav.GetFavourite(FD)
            FD.InternalIdentifier = Guid.NewGuid.ToString
            m_FavManager.AddItem(FD)
            m_FavManager.SaveFav(Me.GetFavPath, True)
            m_FavManager.SelectItem(Integer.MaxValue)
        End If
        frmFav.Dispose()
        frmFav = Nothing
    End Sub

    ''' <summary>
    ''' Builds %APPDATA%\TorriMex\Favourites.xml whether or not APPDATA ends in a
    ''' backslash, creating the folder if needed. For example, "C:\Data" gives
    ''' "C:\Data\TorriMex\Favourites.xml". If creating the folder fails, a message is shown
    ''' and the path is still returned.
    ''' </summary>
    Private Function GetFavPath() As String

        Dim path As String
        path = Environment.GetEnvironmentVariable("APPDATA")

        If path.EndsWith("\") Then
            ' add folder
            If Not Directory.Exists(path & "TorriMex") Then
                Try
                    Directory.CreateDirectory(path & "TorriMex")
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If
        Else
            If Not Directory.Exists(path & "\TorriMex") Then
                Try
                    Directory.CreateDirectory(path & "\TorriMex")
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If
        End If
        If path.EndsWith("\") Then
            path = path & "TorriMex\Favourites.xml"
        Else
            path = path & "\TorriMex\Favourites.xml"
        End If

        Return path

    End Function

#End Region

End Class
