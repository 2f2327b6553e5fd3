''' <summary>
''' A settings panel for a scanner: the user's changes to toggles and combo boxes are forwarded to a
''' clsSceyeEvent object through its Raise methods, and the public Set methods push values from
''' outside back into the same controls. Handlers call mSceyeEvent directly, so LoadControl or
''' SetSceyeEvent must run before any control changes state. AddControls rebuilds the inner table
''' from a clsSceyeGlobalConfig, showing one row per setting flagged editable, and keeps that config
''' so the DPI handler can check it. Setting a combo box's SelectedIndex to a new value fires its
''' changed handler, so a Set call on a combo can also forward the value onward.
''' </summary>
Public Class MainControl

    Private mSceyeEvent As clsSceyeEvent = Nothing
    Private mSaveTargetEvent As clsSaveTargetEvent = Nothing
    ''' <summary>
    ''' Set only by AddControls; while it is Nothing the DPI handler ignores every selection.
    ''' </summary>
    Private mGlobalConfig As clsSceyeGlobalConfig

#Region "PublicMethods"
    ''' <summary>
    ''' Stores the scan event target through SetSceyeEvent and keeps the save target alongside it.
    ''' </summary>
    Public Sub LoadControl(ByRef obj As clsSceyeEvent, ByRef obj2 As clsSaveTargetEvent)
        SetSceyeEvent(obj)
        mSaveTargetEvent = obj2
    End Sub

    Public Sub SetSceyeEvent(ByRef obj As clsSceyeEvent)
        mSceyeEvent = obj
    End Sub
#End Region

#Region "EventBinding"
    Private Sub TG_LASER_CheckedChanged(sender As Object, e As EventArgs) Handles TG_LASER.CheckedChanged
        mSceyeEvent.RaiseLaser(TG_LASER.Checked)
    End Sub

    Private Sub TG_LED_CheckedChanged(sender As Object, e As EventArgs) Handles TG_LED.CheckedChanged
        mSceyeEvent.RaiseLed(TG_LED.Checked)
    End Sub

    Private Sub TG_AUTOSCAN_CheckedChanged(sender As Object, e As EventArgs) Handles TG_AUTOSCAN.CheckedChanged
        mSceyeEvent.RaiseAutoScan(TG_AUTOSCAN.Checked)
    End Sub

    Private Sub TG_FLASH_CheckedChanged(sender As Object, e As EventArgs) Handles TG_FLASH.CheckedChanged
        mSceyeEvent.RaiseFlash(TG_FLASH.Checked)
    End Sub

    Private Sub TG_SOUND_CheckedChanged(sender As Object, e As EventArgs) Handles TG_SOUND.CheckedChanged
        mSceyeEvent.RaiseScanSound(TG_SOUND.Checked)
    End Sub

    Private Sub CB_COLOR_MODE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_COLOR_MODE.SelectedIndexChanged
        mSceyeEvent.RaiseColorMode(CB_COLOR_MODE.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Maps the combo index to a resolution, e.g. index 1 gives 200; nothing is forwarded before
    ''' AddControls has stored a config, or when editable_dpi is 0.
    ''' </summary>
    Private Sub CB_DPI_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_DPI.SelectedIndexChanged


        If mGlobalConfig Is Nothing Then
            Exit Sub
        End If

        ' Only 0 blocks here, so any nonzero value, not just the 1 that AddControls checks for,
        ' lets the change through.
        If mGlobalConfig.editable_dpi = 0 Then
            Exit Sub
        End If

        ' Default for an index outside 0 to 2, such as -1 when nothing is selected, so the event
        ' always receives a valid resolution.
        Dim retval As Integer = 300

        Select Case CB_DPI.SelectedIndex
            Case 0
                retval = 100
            Case 1
                retval = 200
            Case 2
                retval = 300
        End Select

        mSceyeEvent.RaiseDpi(retval)
    End Sub

    Private Sub CB_WHITEBALANCE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_WHITEBALANCE.SelectedIndexChanged
        mSceyeEvent.RaiseWhiteBalance(CB_WHITEBALANCE.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Sends a fixed corner count without reading Checked, so unchecking the button raises the same
    ''' value as checking it.
    ''' </summary>
    Private Sub RB_2_CORNER_CheckedChanged(sender As Object, e As EventArgs)
        mSceyeEvent.RaiseAutoScanCorner(2)
    End Sub

    Private Sub RB_3_CORNER_CheckedChanged(sender As Object, e As EventArgs)
        mSceyeEvent.RaiseAutoScanCorner(3)
    End Sub

    Private Sub TG_AUTOCROP_CheckedChanged(sender As Object, e As EventArgs) Handles TG_AUTOCROP.CheckedChanged
        mSceyeEvent.RaiseAutoCrop(TG_AUTOCROP.Checked)
    End Sub

    ''' <summary>
    ''' Index 2 is sent as 3, so the value 2 is never raised; SetOrientation applies the reverse
    ''' mapping. Any other index, such as -1, sends 0.
    ''' </summary>
    Private Sub CB_Orientation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_ORIENTATION.SelectedIndexChanged
        Dim retval As Integer = 0

        Select Case CB_ORIENTATION.SelectedIndex
            Case 0
                retval = 0
            Case 1
                retval = 1
            Case 2
                retval = 3
        End Select

        mSceyeEvent.RaiseOrientation(retval)
    End Sub
#End Region

#Region "PublicSetMethods"
    Public Sub SetLaserStatus(enabled As Boolean)
        TG_LASER.Checked = enabled
    End Sub

    Public Sub SetLedStatus(enabled As Boolean)
        TG_LED.Checked = enabled
    End Sub

    Public Sub SetAutoCropStatus(enabled As Boolean)
        TG_AUTOCROP.Checked = enabled
    End Sub

    Public Sub SetAutoScanStatus(enabled As Boolean)
        TG_AUTOSCAN.Checked = (enabled)
    End Sub

    ''' <summary>
    ''' Device values are 1-based and combo indices 0-based, e.g. 3 selects index 2; values outside
    ''' 1 to 3 leave the selection unchanged.
    ''' </summary>
    Public Sub SetColorMode(color_mode As Integer)
        Select Case color_mode
            Case 1
                CB_COLOR_MODE.SelectedIndex = 0
            Case 2
                CB_COLOR_MODE.SelectedIndex = 1
            Case 3
                CB_COLOR_MODE.SelectedIndex = 2
        End Select
    End Sub

    ''' <summary>
    ''' Reverse of the DPI handler's mapping; a resolution not in the list, such as 150, leaves the
    ''' selection unchanged.
    ''' </summary>
    Public Sub SetDpi(dpi As Integer)
        Select Case dpi
            Case 100
                CB_DPI.SelectedIndex = 0
            Case 200
                CB_DPI.SelectedIndex = 1
            Case 300
                CB_DPI.SelectedIndex = 2
        End Select
    End Sub

    ''' <summary>
    ''' Mode and index match one to one; values outside 0 to 2 are ignored.
    ''' </summary>
    Public Sub SetWhiteBalance(mode As Integer)
        Select Case mode
            Case 0
                CB_WHITEBALANCE.SelectedIndex = 0
            Case 1
                CB_WHITEBALANCE.SelectedIndex = 1
            Case 2
                CB_WHITEBALANCE.SelectedIndex = 2
        End Select
    End Sub


    Public Sub SetFlash(enabled As Boolean)
        TG_FLASH.Checked = enabled
    End Sub

    Public Sub SetSound(enabled As Boolean)
        TG_SOUND.Checked = enabled
    End Sub

    ''' <summary>
    ''' Unlike the other setters, an unknown value is not ignored but selects index 0, e.g. 2
    ''' selects the first entry.
    ''' </summary>
    Public Sub SetOrientation(index As Integer)
        Dim retval As Integer = 0
        Select Case index
            Case 0
                retval = 0
            Case 1
                retval = 1
            Case 3
                retval = 2
        End Select

        CB_ORIENTATION.SelectedIndex = retval
    End Sub

#End Region

#Region "Private Methods"
    Private Sub MainControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Collapses the outer table's second row to zero height when the control loads.
        TLP_OUTER.RowStyles(1).Height = 0
    End Sub

    ''' <summary>
    ''' Returns the index of the last row, and 0 for an empty table; because a RowStyle is always
    ''' added just before this call, the new control lands in the row just created, e.g. the third
    ''' added row gives Count 3 and index 2.
    ''' </summary>
    Private Function GetCurrentRowIndex() As Integer
        If TLP_INNER.RowStyles.Count = 0 Then
            Return 0
        Else
            Return TLP_INNER.RowStyles.Count - 1
        End If
    End Function

    ''' <summary>
    ''' Returns True when at least one row was added and False when the config marks nothing
    ''' editable; the order of the checks below fixes the top-to-bottom order of the rows.
    ''' </summary>
    Public Function AddControls(ByRef config As clsSceyeGlobalConfig) As Boolean

        ' Objekte entfernen
        TLP_INNER.Controls.Clear()
        ' Column and row styles are cleared along with the controls so that calling this again
        ' does not stack new rows under old ones.
        TLP_INNER.ColumnStyles.Clear()
        TLP_INNER.RowStyles.Clear()

        ' Kept for the DPI handler, which reads editable_dpi on each selection change.
        mGlobalConfig = config

        Dim Ret As Boolean = False

        ' Neue Objekte hinzufügen
        If config.editable_orientation = 1 Then
            ' Combo-box rows are 60 pixels high, while toggle rows from autocrop onward are 50.
            TLP_INNER.RowStyles.Add(New RowStyle(SizeType.Absolute, 60))
            TLP_INNER.Controls.Add(MP_ORIENTATION, 0, GetCurrentRowIndex())
            Ret = True
        End If

        If config.editable_color_mode = 1 Then
            TLP_INNER.RowStyles.Add(New RowStyle(SizeType.Absolute, 60))
            TLP_INNER.Controls.Add(MP_COLORMODE, 0, GetCurrentRowIndex())
            Ret = True
        End If

        ' If only orientation and DPI are enabled, they end up in rows 0 and 1, with no empty rows
        ' between them.
        If config.editable_dpi = 1 Then
            TLP_INNER.RowStyles.Add(New RowStyle(SizeType.Absolute, 60))
            TLP_INNER.Controls.Add(MP_DPI, 0, GetCurrentRowIndex())
            Ret = True
        End If

        If config.editable_whitebalance = 1 Then
            TLP_INNER.RowStyles.Add(New RowStyle(SizeType.Absolute, 60))
            TLP_INNER.Controls.Add(MP_WHITEBALANCE, 0, GetCurrentRowIndex())
            Ret = True
        End If

        If config.editable_autocrop_mode = 1 Then
            TLP_INNER.RowStyles.Add(New RowStyle(SizeType.Absolute, 50))
            TLP_INNER.Controls.Add(MP_AUTOCROP, 0, GetCurrentRowIndex())
            Ret = True
        End If

        If config.editable_laser = 1 Then
            TLP_INNER.RowStyles.Add(New RowStyle(SizeType.Absolute, 50))
            TLP_INNER.Controls.Add(MP_LASER, 0, GetCurrentRowIndex())
            Ret = True
        End If

        If config.editable_led = 1 Then
            TLP_INNER.RowStyles.Add(New RowStyle(SizeType.Absolute, 50))
            TLP_INNER.Controls.Add(MP_LED, 0, GetCurrentRowIndex())
            Ret = True
        End If

        If config.editable_autoscan_mode = 1 Then
            TLP_INNER.RowStyles.Add(New RowStyle(SizeType.Absolute, 50))
            TLP_INNER.Controls.Add(MP_AUTOSCAN, 0, GetCurrentRowIndex())
            Ret = True
        End If

        If config.editable_flash = 1 Then
            TLP_INNER.RowStyles.Add(New RowStyle(SizeType.Absolute, 50))
            TLP_INNER.Controls.Add(MP_FLASH, 0, GetCurrentRowIndex())
            Ret = True
        End If

        If config.editable_sound = 1 Then
            TLP_INNER.RowStyles.Add(New RowStyle(SizeType.Absolute, 50))
            TLP_INNER.Controls.Add(MP_SOUND, 0, GetCurrentRowIndex())
            Ret = True
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' GetText takes a key and a fallback text; the toggles receive the language object so they can
    ''' set their own texts.
    ''' </summary>
    Public Sub translate(ByRef lng As Telratro.ClsLanguage)
        Me.L_LASER.Text = lng.GetText("TextLaser", "Laserprojection")
        Me.L_AUTOCROP.Text = lng.GetText("TextAutoCrop", "Autocrop")
        Me.L_AUTOSCAN.Text = lng.GetText("TextAutoScan", "Auto-Scan")
        Me.L_COLOR_MODE.Text = lng.GetText("TextColorMode", "Color-Mode")
        Me.L_LED.Text = lng.GetText("TextLed", "Led")
        Me.L_FLASH.Text = lng.GetText("TextFlash", "PrimeFlash")
        Me.L_SOUND.Text = lng.GetText("TextScanSound", "Scan-Sound")
        Me.L_DPI.Text = lng.GetText("TextResolution", "Scan-Resolution")
        Me.L_WHITE_BALANCE.Text = lng.GetText("TextAutoWhitebalance", "Color-Calibration")
        Me.L_ORIENTATION.Text = lng.GetText("TextOrientation", "Orientation")

        ' Items are replaced in place, so each combo must already hold three entries, and the
        ' indices that the handlers and setters map stay the same.
        Me.CB_COLOR_MODE.Items.Item(0) = lng.GetText("TextColorModeColor", "Color")
        Me.CB_COLOR_MODE.Items.Item(1) = lng.GetText("TextColorModeGrey", "Grey")
        Me.CB_COLOR_MODE.Items.Item(2) = lng.GetText("TextColorModeBW", "B/W")

        Me.CB_WHITEBALANCE.Items.Item(0) = lng.GetText("TextAutoWhitebalance1", "Scanning white paper")
        Me.CB_WHITEBALANCE.Items.Item(1) = lng.GetText("TextAutoWhitebalance2", "Scanning colored paper")
        Me.CB_WHITEBALANCE.Items.Item(2) = lng.GetText("TextAutoWhitebalance3", "Scanning colored form")

        ' set language for toggles
        ' ------------------------
        TG_LASER.SetLngObj(lng)
        TG_LED.SetLngObj(lng)
        TG_FLASH.SetLngObj(lng)
        TG_SOUND.SetLngObj(lng)
        TG_AUTOCROP.SetLngObj(lng)
        TG_AUTOSCAN.SetLngObj(lng)
    End Sub

#End Region

End Class
