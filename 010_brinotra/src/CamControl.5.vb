' Runs the camera control's UI: on load it assigns icons, paints the toolstrip background and
' seeds defaults in the shared settings object. Resize events and a timer size TableLayoutPanel1
' to a fixed height-per-width factor and center it. Menu clicks only write values into
' m_CamMenuUserSettings under m_objSyncLockCamMenuUserSettings. A second timer runs
' DoSyncSettings, which snapshots those values and pushes dirty ones to AxCamera through
' SetInternalState, or reads camera state back through GetInternalState when nothing is pending,
' then saves and raises SettingsSelected2. Camera calls are serialized by m_objSyncLockOCXCall,
' and nearly every path is gated by m_bCamInitialized and
' m_bDisableTimerOnExitControlOrContrastChange.
Partial Public Class CamControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs once when the control loads: it looks up each icon by string key in ImageList1, so the
    ''' keys must match the list's entries exactly, configures both trackbars, builds the toolstrip
    ''' background and writes the startup defaults.
    ''' </summary>
    Private Sub CamControl_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        With Me.ImageList1
            MainMenuButton_Colormode.Image = .Images("color.png")
            FarbeToolStripMenuItem.Image = .Images("color.png")
            GraustufenToolStripMenuItem.Image = .Images("greyscale.png")
            SchwarzWeißToolStripMenuItem.Image = .Images("blackwhite.png")
            MainMenuButton_Resolution.Image = .Images("100dpi.png")
            DPI100ToolstripMenuItem.Image = .Images("100dpi.png")
            DPI200ToolstripMenuItem.Image = .Images("200dpi.png")
            DPI300ToolstripMenuItem.Image = .Images("300dpi.png")
            DPI400ToolstripMenuItem.Image = .Images("400dpi.png")
            MainMenuButton_Laser.Image = .Images("laser-on.png")
            MainMenuButton_Light.Image = .Images("light-on.png")
            MainMenuButton_Orientation.Image = .Images("landscape.png")
            NichtGedrehtToolStripMenuItem.Image = .Images("landscape.png")
            LinksToolStripMenuItem.Image = .Images("Portrait-left.png")
            RechtsToolStripMenuItem.Image = .Images("Portrait-right.png")
            MainMenuButton_Autocrop.Image = .Images("autoscan-on.png")
            AutoCrop_Off.Image = .Images("autoscan-off.png")
            AutoCrop_On.Image = .Images("autoscan-on.png")
            AutoCrop_On_Intelligent.Image = Me.ImageList1.Images("Autoscan-on-intelligent_new.png")
            AutoCrop_On_Multi.Image = Me.ImageList1.Images("Autoscan-on-multi_new.png")
            MainMenuButton_Options.Image = .Images("Extras.png")
            MainMenuButton_Filter.Image = .Images("_ico-tf-f.png")
            BüchermodusToolStripMenuItem.Image = .Images("Bookmode.png")
            ' Each trackbar gets its minus image first and its plus image second, and then has its
            ' background image cleared.
            Me.CtrlContrastTrackbar1.SetImages(.Images("Kontrast-minus.png"), .Images("Kontrast-plus.png"))
            Me.CtrlBrightnessTrackbar.SetImages(.Images("Brightness-minus.png"), .Images("Brightness-plus.png"))
            Me.CtrlBrightnessTrackbar.ClearTrackbarBackgroundImage()
            Me.CtrlContrastTrackbar1.ClearTrackbarBackgroundImage()
            AutobrightnessToolstripMenuItem.Image = .Images("Autobrightness.png")
            MusikEinausToolStripMenuItem.Image = .Images("music_48x48.png")
            AutomWeißabgleichToolStripMenuItem.Image = .Images("docs_48x48.png")
            LaserOnToolstripMenuItem.Image = .Images("laser-on.png")
            LaserOffToolstripMenuItem.Image = .Images("laser-off.png")

            FilterOnToolstripMenuItem.Image = .Images("_ico-tf-t.png")
            FilterOffToolstripMenuItem.Image = .Images("_ico-tf-o.png")
            FilterOnQualityToolstripMenuItem.Image = .Images("_ico-tf-f.png")
            TextAndImageFilterToolstripMenuItem.Image = .Images("_ico-tf-g.png")

            ' Gives the contrast slider text labels at its left and right ends, and
            ' EnableTrackbarText switches their display on.
            Me.CtrlContrastTrackbar1.TrackbarLeftText = "original"
            Me.CtrlContrastTrackbar1.TrackbarCenterText = ""
            Me.CtrlContrastTrackbar1.TrackbarRightText = "clean"
            Me.CtrlContrastTrackbar1.EnableTrackbarText = True

        End With

        '' add background gradient to toolstrip
        Dim bmpTemp As New Bitmap(Me.ToolStrip1.Width, Me.ToolStrip1.Height)
        ' The gradient bitmap is sized to the toolstrip as it is at load time, so the Stretch
        ' layout is what keeps it covering the strip after later resizes. It runs vertically from
        ' RGB 220 grey at the top to 180 at the bottom. The brush and the Graphics object are
        ' disposed once the fill is done, but the bitmap is kept because it becomes the
        ' BackgroundImage.
        Dim g As Graphics = Graphics.FromImage(bmpTemp)
        Dim brush As New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(New Point(0, 0), New Point(Me.ToolStrip1.Width, Me.ToolStrip1.Height)), Color.FromArgb(220, 220, 220), Color.FromArgb(180, 180, 180), System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        g.FillRectangle(brush, New Rectangle(0, 0, Me.ToolStrip1.Width, Me.ToolStrip1.Height))
        brush.Dispose()
        g.Dispose()
        Me.ToolStrip1.BackgroundImage = bmpTemp
        Me.ToolStrip1.BackgroundImageLayout = ImageLayout.Stretch

        ' The brightness slider is limited to 1 through 27, using the property name as it stands.
        Me.CtrlBrightnessTrackbar.Minimum = 1
        Me.CtrlBrightnessTrackbar.Maxmimun = 27


        'korrigiert in CamMenuUserSettings objekt
        SyncLock m_objSyncLockCamMenuUserSettings

            ' These defaults are written under the settings lock because the timer-driven
            ' DoSyncSettings reads the same object. Brightness 65536 later makes DoSyncSettings
            ' check the Autobrightness item and hide the brightness slider.
            m_CamMenuUserSettings.WhiteBalance = 2 ''warmlighting
            m_CamMenuUserSettings.Brightness = 65536 ''65536 = auto
            m_CamMenuUserSettings.Sound = 1 ''on

        End SyncLock

    End Sub

    ''' <summary>
    ''' Until the camera is initialized, this handler fills only the invalidated clip rectangle with
    ''' gray. After initialization it draws nothing and leaves the area to the child controls.
    ''' </summary>
    Private Sub CamControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        If Not m_bCamInitialized Then
            e.Graphics.FillRectangle(Brushes.Gray, e.ClipRectangle)
        End If
    End Sub


    ''' <summary>
    ''' Resize and SizeChanged both call SetMenuWidth, so one size change can lay out twice. The
    ''' second pass finds all sizes unchanged and does not re-center.
    ''' </summary>
    Private Sub CamControl_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        If Not m_bDisableSetMenuWidthOnResizeEvents Then SetMenuWidth()
    End Sub

    Private Sub CamControl_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        If Not m_bDisableSetMenuWidthOnResizeEvents Then SetMenuWidth()
    End Sub


    ''' <summary>
    ''' Sizes TableLayoutPanel1 to the largest box that keeps a fixed height-per-width factor plus
    ''' fixed pixel rows and still fits inside the control. It then centers the panel horizontally,
    ''' and either centers it vertically or pins it near the top.
    ''' </summary>
    Private Sub SetMenuWidth()
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        '' diese prozedur dient dazu, das menu einfach zu formatieren 
        '' wir deaktivieren hier bedingt den eigenen timer, weil unsere resize-event-processing sachen feuern, die 
        '' auch über den globalen pau kontrolliert werden
        If m_bDisableTimerOnExitControlOrContrastChange Then
            ' While the shared disable flag is set, no layout and no camera call take place. The
            ' later checks of the same flag inside this method repeat that guard.
            Exit Sub
        End If

        ''königsweg 2022: bei noch nicht abgeschlossener kamerainitialisierung machen wir einfach nichts
        ''dafür darf der caller selbst kümmern wenn wirs an machen
        If Not m_bCamInitialized Then
            Exit Sub
        End If

        ''formatierung fürs menu
        If Me.TableLayoutPanel1.BackColor <> Me.BackColor Then
            ' Keeps the panel's background matched to the control's, and only assigns it when it
            ' differs.
            Me.TableLayoutPanel1.BackColor = Me.BackColor
        End If

        Dim bResult As Boolean

        '' wir updaten auch den hintergrundfarbe derkamera
        SyncLock m_objSyncLockOCXCall
            ' Sends the control's red, green and blue components as three separate feature calls,
            ' in that order, all under the OCX lock.
            If Not m_bDisableTimerOnExitControlOrContrastChange Then
                Me.AxCamera.SetSpecialFeatures(4000, Me.BackColor.R)
                Me.AxCamera.SetSpecialFeatures(4001, Me.BackColor.G)
                Me.AxCamera.SetSpecialFeatures(4002, Me.BackColor.B)


            End If
        End SyncLock


        ' These are output slots for GetInternalState with selector 1. Of them, only i5 is used
        ' afterwards.
        Dim i1, i2, i3, i4, i5, i6, i7, i8 As Integer, s1, s2 As String, d1, d2 As Double
        s1 = "" : s2 = ""
        bResult = False
        If Not m_bDisableTimerOnExitControlOrContrastChange Then
            ' bResult becomes True only when this call actually ran, so the stale defaults are
            ' never used for layout.
            Me.AxCamera.GetInternalState(1, i1, i2, i3, i4, i5, i6, i7, i8, s1, s2, d1, d2)
            bResult = True
        End If

        If bResult Then
            ' d multiplies the panel width to give its image height. An A3 camera
            ' (m_iInternalA3Cam = 1) keeps 0.7489 unless i5 is 1 or 3. Every other camera always
            ' uses 1.3353.
            Dim d As Double = 0.7489082969432315 ''widtho/heighto
            If m_iInternalA3Cam = 1 Then
                If i5 = 1 Or i5 = 3 Then
                    d = 1.3352769679300291 ''8.50/11.34"
                End If
            Else
                d = 1.3352769679300291 ''8.50/11.34"
            End If
            Dim iNewWidth As Integer, iNewHeight As Integer
            Dim iAdditionalHeight As Integer = 0
            ' Adds pixels for each visible row, where a row counts as visible when its RowStyle
            ' height is above zero. Row 2 adds 20, rows 3 and 4 add 34 each, and row 0 adds
            ' nothing. For example, with rows 2 and 3 visible the extra height is 54.
            If TableLayoutPanel1.RowStyles.Item(2).Height > 0 Then
                iAdditionalHeight += 20
            End If
            If TableLayoutPanel1.RowStyles.Item(0).Height > 0 Then
                iAdditionalHeight += 0
            End If
            If TableLayoutPanel1.RowStyles.Item(3).Height > 0 Then
                iAdditionalHeight += 34
            End If
            If TableLayoutPanel1.RowStyles.Item(4).Height > 0 Then
                iAdditionalHeight += 34
            End If
            iNewWidth = Me.Width
            ' Assigning the Double result to an Integer rounds it to the nearest whole number.
            ' Example: width 600, d 0.7489 and 54 extra give 449.3 + 54 = 503.3, which becomes
            ' 503.
            iNewHeight = iNewWidth * d + iAdditionalHeight


            ' If the panel would be taller than the control, the height is clamped and the width
            ' is derived back from it. Example: with a control of 600x400, 503 > 400, so the
            ' height becomes 400 and the width becomes (400 - 54) / 0.7489 ≈ 462.
            If iNewHeight > Me.Height Then
                iNewHeight = Me.Height
                iNewWidth = (iNewHeight - iAdditionalHeight) / d
            End If
            ' Docking is switched off so that the explicit Width, Height, Left and Top set below
            ' are not overridden by the parent's layout.
            If TableLayoutPanel1.Dock <> DockStyle.None Then
                TableLayoutPanel1.Dock = DockStyle.None
            End If
            Dim bDoCenter As Boolean = False
            If TableLayoutPanel1.Width <> iNewWidth Then TableLayoutPanel1.Width = iNewWidth : bDoCenter = True
            If TableLayoutPanel1.Height <> iNewHeight Then TableLayoutPanel1.Height = iNewHeight : bDoCenter = True
            ' The control's own size is remembered so that a change of it also triggers
            ' re-centering, even when the panel size stays the same.
            If Me.Height <> m_iOldHeight Then m_iOldHeight = Me.Height : bDoCenter = True
            If Me.Width <> m_iOldWidth Then m_iOldWidth = Me.Width : bDoCenter = True

            If bDoCenter Then
                ' Left is half of the free width, rounded on assignment. In the example, (600 -
                ' 462) / 2 = 69. With m_bDockTop set, the panel sits 1 pixel from the top;
                ' otherwise it is centered vertically the same way.
                If TableLayoutPanel1.Left <> ((Me.Width - TableLayoutPanel1.Width) / 2) Then TableLayoutPanel1.Left = (Me.Width - TableLayoutPanel1.Width) / 2
                If m_bDockTop Then
                    TableLayoutPanel1.Top = 1
                Else
                    TableLayoutPanel1.Top = (Me.Height - TableLayoutPanel1.Height) / 2
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Timer path: it repeats the layout and then refreshes the connection info and the camera
    ''' limits, and it is skipped entirely while the disable flag is set.
    ''' </summary>
    Private Sub m_tmrSetMenuWidth_Tick(sender As System.Object, e As System.EventArgs) Handles m_tmrSetMenuWidth.Tick
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        If m_bDisableTimerOnExitControlOrContrastChange Then Exit Sub


        SetMenuWidth()
        RefreshLastConnectedInfo()
        CheckCamLimitations()
    End Sub

    ''' <summary>
    ''' These three handlers only record the colour mode (color 1, greyscale 2, black-white 3) in
    ''' the shared settings object. Sending the value to the camera is left to DoSyncSettings on the
    ''' settings timer.
    ''' </summary>
    Private Sub FarbeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FarbeToolStripMenuItem.Click
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.Colormode = 1
        End SyncLock
    End Sub

    Private Sub GraustufenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GraustufenToolStripMenuItem.Click
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.Colormode = 2
        End SyncLock
    End Sub

    Private Sub SchwarzWeißToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SchwarzWeißToolStripMenuItem.Click
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.Colormode = 3
        End SyncLock
    End Sub

    ''' <summary>
    ''' Runs one pass in this order: snapshot the shared settings, clear their dirty list, then
    ''' either read camera state back into the settings and sliders or push the pending changes to
    ''' the camera. After a push it syncs the menus, saves, raises the event and redraws the
    ''' AutoCrop icon. It ends by updating the disabled menus. The DoEvents calls let queued
    ''' messages run between steps.
    ''' </summary>
    Private Sub DoSyncSettings()
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        If m_bDisableTimerOnExitControlOrContrastChange Then
            Exit Sub
        End If

        '' DevComponents controls (Schieber) haben eines feature, wenn die appDoEvents aufrufen und
        '' theoretisch eindringen... so rum kann es danach erst weiter gehen mit dem code. 
        '' flags dienen dazu, das flachzuhalten und trotz allem wartbar zu halten.

        Static _staticInitDone As Boolean = False
        '' wir verwenden den guard, um zu verhindern, dass das event mehrmals zu sich selbst re-entert, das bug-aufspuren war 
        ''äußerst schwierig, jedenfalls

        System.Windows.Forms.Application.DoEvents()

        ' This counter grows on every call that gets this far, including calls that the guard
        ' below then rejects. The brightness slider is shown only after more than 10 calls.
        Static _staticStartTicks As Long = 0

        _staticStartTicks += 1

        ' Acts as a re-entrancy guard. A DoEvents inside this method can run another timer tick,
        ' and that nested call finds the flag True and leaves. Only the call that set the flag
        ' reaches the reset at the end.
        If Not _staticInitDone Then
            _staticInitDone = True
        Else
            Exit Sub
        End If

        If m_bCamInitialized Then

            Dim camMenuSettings As New CamMenuSettings

            '' wir übernehmen insbesondere auch den helligkeitswunsch aus der historie, der ja schon unserem array übergeben
            '' wurde, was den schieber anbetrifft bleibt es original bei der erzeugung des array. 

            SyncLock m_objSyncLockCamMenuUserSettings

                ' When brightness is not automatic (65536), the stored wish replaces it before the
                ' snapshot is taken.
                If m_CamMenuUserSettings.Brightness <> 65536 Then
                    m_CamMenuUserSettings.Brightness = m_iBrightnessWish
                End If

                ' DateDiff counts whole seconds. Under 2 s after a slider change, the slider wins.
                ' Over 5 s (below), the camera's value wins. Between 2 and 5 s, contrast is copied
                ' in neither direction.
                If Math.Abs(DateDiff(DateInterval.Second, Date.Now, m_dLockControlUpdate_Contrast)) < 2 Then
                    '' x sekunden nach update kontrast-schieber, ignorieren wir den kamera-kontrastwert (-kaskade), sondern übernehmen wert aus slider
                    m_CamMenuUserSettings.Contrast = Me.CtrlContrastTrackbar1.Value
                End If

                ' The camera calls work on this local copy, outside the settings lock. Clearing
                ' the shared dirty list right after stops the same change from being sent twice.
                m_CamMenuUserSettings.CloneTo(camMenuSettings)

                ' A positive LaserWakeUpFromSleep is sent once: it is copied into the snapshot and
                ' then reset to -1 in the shared object.
                If m_CamMenuUserSettings.LaserWakeUpFromSleep > 0 Then
                    m_CamMenuUserSettings.LaserWakeUpFromSleep = -1
                End If

                m_CamMenuUserSettings.ClearDirtyList()

            End SyncLock

            System.Windows.Forms.Application.DoEvents()

            ' Reads back only when the snapshot has no pending changes, so a fresh user choice is
            ' not overwritten by camera state in the same pass.
            If Not camMenuSettings.HasPendingChanges Then

                '' dann holen wir uns die kamera-settings

                Dim k, l, m, n, o, p, q, r As Integer
                Dim d, e As Double, s, t As String

                ' Presetting -1 leaves the values at -1 when the camera call is skipped.
                k = -1 : l = -1 : m = -1 : n = -1 : o = -1 : p = -1 : q = -1 : r = -1
                s = "" : t = ""
                If Not m_bDisableTimerOnExitControlOrContrastChange Then

                    SyncLock m_objSyncLockOCXCall
                        Me.AxCamera.GetInternalState(0, k, l, m, n, o, p, q, r, s, t, d, e)
                    End SyncLock
                End If

                ' After selector 0, o is used as the camera's brightness and p as its contrast.
                ' The brightness is stored even when it is still -1.
                m_iInternalCurrentBrightnessValue = o

                ' A manual brightness, meaning neither 65536 nor -1, follows the camera's reported
                ' value in both the snapshot and the shared object.
                If camMenuSettings.Brightness <> 65536 And camMenuSettings.Brightness <> -1 Then
                    If camMenuSettings.Brightness <> o Then
                        camMenuSettings.Brightness = o
                        m_CamMenuUserSettings.Brightness = o
                    End If
                End If

                ' The camera's contrast is only taken if it lies within 0 to 100.
                If p >= 0 And p <= 100 Then
                    If Math.Abs(DateDiff(DateInterval.Second, Date.Now, m_dLockControlUpdate_Contrast)) > 5 Then
                        '' die kamera ist hier "master", also auch keine kaskade -- redundanz 
                        Me.CtrlContrastTrackbar1.Value = p
                    End If
                End If

                If Not m_bDisableTimerOnExitControlOrContrastChange Then
                    '' bookmode kriegt eigenes API call
                    SyncLock m_objSyncLockOCXCall
                        ' Selector 2 reuses the same variables. k is the bookmode flag, l the
                        ' cutoff and m to p the region edges, which overwrites the o and p already
                        ' consumed above.
                        Me.AxCamera.GetInternalState(2, k, l, m, n, o, p, q, r, s, t, d, e)
                    End SyncLock
                End If

                m_iInternalBookmodeEnabled = k

                '' bookmode ist und bleibt "master" der bookmode region
                SyncLock m_objSyncLockCamMenuUserSettings
                    m_CamMenuUserSettings.Bookmode_Cutoff = l
                    m_CamMenuUserSettings.SetBookmodeRegion(m, n, o, p)
                End SyncLock


            End If

            ' Automatic brightness checks the menu item and hides the slider. Otherwise the item
            ' is unchecked, and the slider appears only after the tenth call.
            If camMenuSettings.Brightness = 65536 Then
                AutobrightnessToolstripMenuItem.Checked = True
                Me.CtrlBrightnessTrackbar.Visible = False
            Else
                AutobrightnessToolstripMenuItem.Checked = False
                If _staticStartTicks > 10 Then Me.CtrlBrightnessTrackbar.Visible = True
            End If

            System.Windows.Forms.Application.DoEvents()

            If camMenuSettings.HasPendingChanges Then
                ' -1 in a slot means "leave unchanged" for SetInternalState. Only dirty settings
                ' get real values, and both spare arguments are passed as 0.
                Dim c, res, flt, bri, lzr, lmp, acr, wht, ors, cont, compr As Integer

                Dim spare1, spare2 As Integer

                c = -1 : res = -1 : flt = -1 : bri = -1
                lzr = -1 : lmp = -1 : acr = -1 : wht = -1
                ors = -1 : cont = -1 : compr = -1
                spare1 = 0 : spare2 = 0

                With camMenuSettings
                    If .IsSettingDirty_Colormode Then c = .Colormode
                    If .IsSettingDirty_Resolution Then res = .Resolution
                    If .IsSettingDirty_Filter Then flt = .Filter
                    If .IsSettingDirty_Brightness Then bri = .Brightness
                    ' A laser wake-up sends 99 in the laser slot. If Laser is dirty too, the next
                    ' line replaces that with the Laser value.
                    If .IsSettingDirty_LaserWakeUpFromSleep Then lzr = 99
                    If .IsSettingDirty_Laser Then lzr = .Laser
                    If .IsSettingDirty_Light Then lmp = .Light
                    If .IsSettingDirty_AutoCrop Then acr = .AutoCrop
                    If .IsSettingDirty_WhiteBalance Then wht = .WhiteBalance
                    If .IsSettingDirty_Orientation Then ors = .Orientation
                    If .IsSettingDirty_Contrast Then cont = .Contrast
                    If .IsSettingDirty_Compression Then compr = .Compression
                End With

                If Not m_bDisableTimerOnExitControlOrContrastChange Then
                    ' Selector 0 carries colour mode, resolution, filter, brightness, laser,
                    ' light, autocrop and white balance. It is called only when at least one of
                    ' them is not -1. Selector 1 carries orientation, contrast and compression
                    ' under the same rule.
                    If c <> -1 Or res <> -1 Or flt <> -1 Or bri <> -1 Or lzr <> -1 Or lmp <> -1 Or acr <> -1 Or wht <> -1 Then
                        ''func1
                        SyncLock m_objSyncLockOCXCall
                            Me.AxCamera.SetInternalState(0, c, res, flt, bri, lzr, lmp, acr, wht, spare1, spare2)
                        End SyncLock

                    End If

                    If ors <> -1 Or cont <> -1 Or compr <> -1 Then
                        ''func2
                        SyncLock m_objSyncLockOCXCall
                            Me.AxCamera.SetInternalState(1, ors, cont, compr, -1, -1, -1, -1, -1, spare1, spare2)
                        End SyncLock
                    End If


                    ' Bookmode is compared with the camera-reported flag, not with a dirty flag.
                    ' That flag is refreshed only in the read-back branch, so here it holds the
                    ' value from an earlier pass. Bookmode values other than 0 or 1 send nothing.
                    If m_iInternalBookmodeEnabled <> camMenuSettings.Bookmode Then
                        ''func3

                        If camMenuSettings.Bookmode = 1 Then
                            Dim r As Rectangle
                            ' The region comes back in r and is sent as Left, Top, Right and
                            ' Bottom, followed by the cutoff.
                            camMenuSettings.GetBookmodeRegion(r)


                            SyncLock m_objSyncLockOCXCall
                                Me.AxCamera.SetInternalState(2, 1, r.Left, r.Top, r.Right, r.Bottom, camMenuSettings.Bookmode_Cutoff, 0, 0, spare1, spare2)
                            End SyncLock


                        ElseIf camMenuSettings.Bookmode = 0 Then
                            SyncLock m_objSyncLockOCXCall
                                Me.AxCamera.SetInternalState(2, 0, -1, -1, -1, -1, -1, -1, -1, spare1, spare2)
                            End SyncLock

                        End If

                    End If

                End If

                System.Windows.Forms.Application.DoEvents()

                ' The menu is synced from the snapshot only after the camera calls, so it shows
                ' what was just sent.
                SyncSettingsToMenu(camMenuSettings)

                System.Windows.Forms.Application.DoEvents()

                '' last but not least die update-events propagieren
                camMenuSettings.SaveToReg()
                System.Windows.Forms.Application.DoEvents()
                ' The snapshot still carries its own dirty flags, because only the shared object's
                ' list was cleared earlier, so the app is told exactly which settings changed.
                PropagateSelectedSettingsToApp(camMenuSettings)

                System.Windows.Forms.Application.DoEvents()
                Me.DrawXoverAutoCropIcon()

            End If

            ' Runs on every initialized pass, whether or not changes were pending.
            SyncDisabledMenus()

        End If
        _staticInitDone = False

    End Sub


    ''' <summary>
    ''' Reads the camera's selection 0 and treats all-zero coordinates as autocrop. Otherwise it
    ''' draws a gray X onto the AutoCrop button image. The button's Tag keeps a Boolean for the
    ''' current X state, so the toolstrip repaints only when that state flips.
    ''' </summary>
    Private Sub DrawXoverAutoCropIcon()
        '' polish-massnahme: hier zur AutoCrop taste grafik ergänzen, daß dies deaktiviert ist

        If Not m_bCamInitialized Then Exit Sub

        Dim x1, y1, x2, y2 As Integer
        ''bwir legen aktivierung der kamera-selection auf NICHT fest, sondern lesen die aktuelle aus
        '' und übertragen diese in unser menudings

        x1 = 0 : x2 = 0 : y1 = 0 : y2 = 0

        SyncLock m_objSyncLockOCXCall
            Me.AxCamera.GetSelection(0, x1, y1, x2, y2)
        End SyncLock

        If x1 = 0 And y1 = 0 And x2 = 0 And y2 = 0 Then
            '' autocrop
            ' erase X
            If MainMenuButton_Autocrop.Tag Is Nothing Then
                MainMenuButton_Autocrop.Tag = False
            End If

            If MainMenuButton_Autocrop.Tag = True Then
                MainMenuButton_Autocrop.Tag = False
                Me.ToolStrip1.Refresh()
            End If
        Else
            '' manualcrop
            ' draw X

            If Not MainMenuButton_Autocrop.Image Is Nothing Then
                ' The X is drawn on every manual-crop call, straight into the button's Image
                ' object, using 3-pixel lines inset 2 pixels from the corners. For a 48x48 image,
                ' the lines run from (2,2) to (46,46) and from (46,2) to (2,46).
                Using g As Graphics = Graphics.FromImage(MainMenuButton_Autocrop.Image)
                    Using p As Pen = New Pen(Brushes.Gray, 3)
                        g.DrawLine(p, New Point(2, 2), New Point(MainMenuButton_Autocrop.Image.Width - 2, MainMenuButton_Autocrop.Image.Height - 2))
                        g.DrawLine(p, New Point(MainMenuButton_Autocrop.Image.Width - 2, 2), New Point(2, MainMenuButton_Autocrop.Image.Height - 2))
                    End Using
                End Using

                If MainMenuButton_Autocrop.Tag Is Nothing Then
                    MainMenuButton_Autocrop.Tag = False
                End If

                If MainMenuButton_Autocrop.Tag = False Then
                    MainMenuButton_Autocrop.Tag = True
                    Me.ToolStrip1.Refresh()
                End If
            End If

        End If

    End Sub


    'Timer routine for synchronizing objects settings to UI
    Private Sub m_tmrCamMenuSettings_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_tmrCamMenuSettings.Tick

        '' da diese prozedur etwas aufwändig ist, zudem auf umfangreiches DevComponents stuff zugreift
        '' muss das ganze noch (oder in jedem fall) per rekursion/reentrance abgesichert werden
        '' wir denken uns das so, wir simulieren einen secondäreren eventloop: nicht-sequenzielles 
        '' processing, jedoch die messages (events) trotzdem nur einen nach dem vorherigen ausgeben (also pumpen)

        DoSyncSettings()

    End Sub

    ''' <summary>
    ''' Fills every change slot, which starts at -1, from the settings object, clears that object's
    ''' dirty list, and raises SettingsSelected2. The two calls take their arguments in different
    ''' orders: the getter takes laser/light before brightness and filter, while the event takes
    ''' filter, brightness, then laser/light. Any reordering must follow each signature.
    ''' </summary>
    Private Sub PropagateSelectedSettingsToApp(ByRef aSettingsObject As CamMenuSettings)
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        Dim iNewResolution As Integer = -1
        Dim iNewColormode As Integer = -1
        Dim iNewFilter As Integer = -1
        Dim iNewBrightness As Integer = -1
        Dim iNewLzrLmp As Integer = -1
        Dim iNewAcr As Integer = -1
        Dim iNewWht As Integer = -1
        Dim iNewOrs As Integer = -1
        Dim iNewBookmode As Integer = -1
        Dim iNewContrast As Integer = -1
        Dim iNewCompression As Integer = -1
        Dim iNewPostfilterMode As Integer = -1

        aSettingsObject.GetChangesAndClearDirtyList(iNewResolution, iNewColormode, _
                                                    iNewLzrLmp, iNewBrightness, iNewFilter, _
                                                    iNewContrast, iNewAcr, _
                                                    iNewOrs, iNewWht, iNewBookmode, _
                                                    iNewPostfilterMode, iNewCompression)

        RaiseEvent SettingsSelected2(iNewResolution, iNewColormode, _
                                     iNewFilter, iNewBrightness, iNewLzrLmp, _
                                     iNewAcr, iNewWht, iNewOrs, _
                                     iNewBookmode, iNewContrast, _
                                     iNewCompression, iNewPostfilterMode)
    End Sub

    ''' <summary>
    ''' The resolution codes are 1 to 4 for the 100, 200, 300 and 400 dpi items. Which handler sets
    ''' which code follows its Handles clause, not the numeric suffix in its name.
    ''' </summary>
    Private Sub DpiToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DPI100ToolstripMenuItem.Click
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.Resolution = 1
        End SyncLock
    End Sub


    Private Sub DpiToolStripMenuItem1_Click(sender As System.Object, e As System.EventArgs) Handles DPI200ToolstripMenuItem.Click
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.Resolution = 2
        End SyncLock
    End Sub

    Private Sub DpiToolStripMenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles DPI300ToolstripMenuItem.Click
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.Resolution = 3
        End SyncLock
    End Sub

    Private Sub DpiToolStripMenuItem3_Click(sender As System.Object, e As System.EventArgs) Handles DPI400ToolstripMenuItem.Click
        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        SyncLock m_objSyncLockCamMenuUserSettings
            m_CamMenuUserSettings.Resolution = 4
        End SyncLock
    End Sub

    ''' <summary>
    ''' Toggles the light: 1 becomes 0 with the off icon, and 0 becomes 1 with the on icon. Any
    ''' other value is left as it is and the icon is not touched. The icon swap happens inside the
    ''' settings lock.
    ''' </summary>
    Private Sub MainMenuButton_Light_Click(sender As System.Object, e As System.EventArgs) Handles MainMenuButton_Light.Click

        WriteLog(System.Reflection.MethodBase.GetCurrentMethod.Name)

        SyncLock m_objSyncLockCamMenuUserSettings
            If m_CamMenuUserSettings.Light = 1 Then
                m_CamMenuUserSettings.Light = 0
                Me.MainMenuButton_Light.Image = Me.ImageList1.Images("Light-off.png")
            ElseIf m_CamMenuUserSettings.Light = 0 Then
                m_CamMenuUserSettings.Light = 1
                Me.MainMenuButton_Light.Image = Me.ImageList1.Images("Light-on.png")
            End If
        End SyncLock
    End Sub

End Class
