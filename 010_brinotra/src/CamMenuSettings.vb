''' <summary>
''' Holds one set of integer capture-menu settings, tracks which of them changed, and persists them
''' under a per-application subkey of HKEY_CURRENT_USER. Each property setter stores a value only
''' when it differs from the current one and, for validated settings, only when it is in range. It
''' then records the setting in a duplicate-free dirty list, which callers read through
''' HasPendingChanges, the IsSettingDirty_* functions or GetChangesAndClearDirtyList. The
''' constructor builds the registry path, and assigning AppName reopens m_RegAccess through
''' SetRegPath. SaveToReg and LoadFromReg open that key lazily if needed, and LoadFromReg goes
''' through the setters, so loaded values that differ are marked dirty.
''' </summary>
Friend Class CamMenuSettings

    ''' <summary>
    ''' Identifies entries in the dirty list. Only twelve of these values are reported by
    ''' GetChangesAndClearDirtyList; the rest can only be seen through HasPendingChanges or their
    ''' IsSettingDirty_* function.
    ''' </summary>
    Private Enum Setting
        Colormode
        Resolution
        Light
        Laser
        Filter
        Brightness
        Autocrop
        WhiteBalance
        Orientation
        Contrast
        Compression
        Sound
        AppName
        Bookmode
        Bookmode_Cutoff
        Bookmode_Region
        LaserWakeUpFromSleep
    End Enum

    ''' <summary>
    ''' After construction most of these fields hold -1, meaning no value is known yet.
    ''' </summary>
    Private m_iColormode As Integer
    Private m_iResolution As Integer
    Private m_iLight As Integer
    Private m_iLaser As Integer
    Private m_iFilter As Integer
    Private m_iBrightness As Integer
    Private m_iAutocrop As Integer
    Private m_iWhiteBalance As Integer
    Private m_iOrientation As Integer
    Private m_iContrast As Integer
    Private m_iCompression As Integer
    Private m_iLaserWakeUpFromSleep As Integer

    Private m_iBookmode As Integer
    Private m_iBookmode_CutOff As Integer
    ''' <summary>
    ''' The bookmode region is stored as origin plus size, while SetBookmodeRegion receives right
    ''' and bottom edges and converts them.
    ''' </summary>
    Private m_iBookmode_Left As Integer
    Private m_iBookmode_Top As Integer
    Private m_iBookmode_Width As Integer
    Private m_iBookmode_Height As Integer

    Private m_iSound As Integer

    ''' <summary>
    ''' Writable handle to the current application subkey. SetRegPath replaces it on every AppName
    ''' change, and SaveToReg and LoadFromReg open it on demand.
    ''' </summary>
    Private m_RegAccess As Microsoft.Win32.RegistryKey
    Private m_strAppName As String
    ''' <summary>
    ''' Base registry path that SetRegPath appends the application name to. It must be set before
    ''' the first AppName assignment.
    ''' </summary>
    Private m_strDefaultRegPath As String

    ''' <summary>
    ''' Settings changed since the last clear, each present at most once, in the order they first
    ''' changed.
    ''' </summary>
    Private m_colDirtyList As New List(Of Setting)

    ''' <summary>
    ''' Skips settings already listed, so the list never holds more entries than the enum has
    ''' members.
    ''' </summary>
    Private Sub SetDirty(ByVal aSetting As Setting)
        If (Me.m_colDirtyList.Contains(aSetting) = False) Then
            Me.m_colDirtyList.Add(aSetting)
        End If
    End Sub

    ''' <summary>
    ''' Copies through the target's public setters, so the target's own range checks apply. For
    ''' example, a source Colormode of -1 is refused, and the target keeps its previous Colormode.
    ''' Setting AppName on the target also reopens the target's registry key.
    ''' </summary>
    Public Sub CloneTo(ByRef aCamMenuSettings As CamMenuSettings)
        With aCamMenuSettings
            .AppName = AppName
            .AutoCrop = AutoCrop
            .Bookmode = Bookmode
            .Bookmode_Cutoff = Bookmode_Cutoff

            .Brightness = Brightness
            .Colormode = Colormode
            .Compression = Compression
            .Contrast = Contrast
            .Filter = Filter

            .Laser = Laser
            .Light = Light
            .LaserWakeUpFromSleep = LaserWakeUpFromSleep
            .Orientation = Orientation
            .Resolution = Resolution
            .Sound = Sound
            .WhiteBalance = WhiteBalance

            ' The region goes through a Rectangle. A stored left of 50 and width of 900 give Right
            ' 950, which SetBookmodeRegion turns back into width 950 - 50 = 900.
            Dim rect_bm As New Rectangle()
            GetBookmodeRegion(rect_bm)
            .SetBookmodeRegion(rect_bm.Left, rect_bm.Top, rect_bm.Right, rect_bm.Bottom)

            ' The setters above marked entries dirty in the target, so its list is cleared and
            ' then rebuilt as an exact copy of this instance's dirty list.
            .m_colDirtyList.Clear()
            If Me.HasPendingChanges Then
                For Each item As Setting In Me.m_colDirtyList
                    .m_colDirtyList.Add(item)
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes only the ByRef arguments whose setting is dirty, and leaves the others exactly as the
    ''' caller passed them. A caller can preset them to a marker value to tell which were reported.
    ''' Dirty entries outside these twelve settings are discarded by the final clear without being
    ''' reported.
    ''' </summary>
    Public Sub GetChangesAndClearDirtyList(ByRef _colormode As Integer, _
                            ByRef _resolution As Integer, _
                            ByRef _light As Integer, _
                            ByRef _laser As Integer, _
                            ByRef _filter As Integer, _
                            ByRef _brightness As Integer, _
                            ByRef _autocrop As Integer, _
                            ByRef _whitebalance As Integer, _
                            ByRef _orientation As Integer, _
                            ByRef _contrast As Integer, _
                            ByRef _compression As Integer, _
                            ByRef _sound As Integer)

        For Each item As Setting In Me.m_colDirtyList
            Select Case item
                Case Setting.Colormode
                    _colormode = Colormode
                Case Setting.Resolution
                    _resolution = Resolution
                Case Setting.Light
                    _light = Light
                Case Setting.Laser
                    _laser = Laser
                Case Setting.Filter
                    _filter = Filter
                Case Setting.Brightness
                    _brightness = Brightness
                Case Setting.Autocrop
                    _autocrop = AutoCrop
                Case Setting.WhiteBalance
                    _whitebalance = WhiteBalance
                Case Setting.Orientation
                    _orientation = Orientation
                Case Setting.Contrast
                    _contrast = Contrast
                Case Setting.Compression
                    _compression = Compression
                Case Setting.Sound
                    _sound = Sound
            End Select
        Next
        Me.m_colDirtyList.Clear()
    End Sub

    Public Sub ClearDirtyList()
        Me.m_colDirtyList.Clear()
    End Sub


    ''' <summary>
    ''' Raised by Heller and Dunkler when Brightness is 65536, so a handler can replace the value
    ''' through the ByRef argument before stepping.
    ''' </summary>
    Public Event GetCurrentBrightness(ByRef iBrightness As Integer)

    Private Function IsSettingDirty(ByVal aSetting As Setting) As Boolean
        Dim blIsDirty As Boolean = False
        If Me.m_colDirtyList.Contains(aSetting) Then
            blIsDirty = True
        End If
        Return blIsDirty
    End Function

    ''' <summary>
    ''' Rectangle is a structure, so it is passed ByRef to fill the caller's variable rather than a
    ''' copy.
    ''' </summary>
    Public Sub GetBookmodeRegion(ByRef aRegion As Rectangle)
        aRegion.Location = New Point(m_iBookmode_Left, m_iBookmode_Top)
        aRegion.Width = m_iBookmode_Width
        aRegion.Height = m_iBookmode_Height
    End Sub

    ''' <summary>
    ''' Width and height are derived as iRight - iLeft and iBottom - iTop, with no check that they
    ''' are positive. Each changed component marks Bookmode_Region, which SetDirty records only
    ''' once. For example, 50, 50, 950, 950 store left 50, top 50, width 900 and height 900.
    ''' </summary>
    Public Sub SetBookmodeRegion(ByVal iLeft As Integer, ByVal iTop As Integer, ByVal iRight As Integer, ByVal iBottom As Integer)
        If m_iBookmode_Left <> iLeft Then
            m_iBookmode_Left = iLeft
            SetDirty(Setting.Bookmode_Region)
        End If
        If m_iBookmode_Top <> iTop Then
            m_iBookmode_Top = iTop
            SetDirty(Setting.Bookmode_Region)
        End If
        If m_iBookmode_Width <> iRight - iLeft Then
            m_iBookmode_Width = iRight - iLeft
            SetDirty(Setting.Bookmode_Region)
        End If
        If m_iBookmode_Height <> iBottom - iTop Then
            m_iBookmode_Height = iBottom - iTop
            SetDirty(Setting.Bookmode_Region)
        End If

    End Sub
    ''' <summary>
    ''' Public per-setting views of the private dirty list.
    ''' </summary>
    Public Function IsSettingDirty_Contrast() As Boolean
        Return IsSettingDirty(Setting.Contrast)
    End Function
    Public Function IsSettingDirty_CutOff() As Boolean
        Return IsSettingDirty(Setting.Bookmode_Cutoff)
    End Function
    Public Function IsSettingDirty_Brightness() As Boolean
        Return IsSettingDirty(Setting.Brightness)
    End Function
    Public Function IsSettingDirty_Laser() As Boolean
        Return IsSettingDirty(Setting.Laser)
    End Function
    Public Function IsSettingDirty_LaserWakeUpFromSleep() As Boolean
        Return IsSettingDirty(Setting.LaserWakeUpFromSleep)
    End Function
    Public Function IsSettingDirty_Light() As Boolean
        Return IsSettingDirty(Setting.Light)
    End Function
    Public Function IsSettingDirty_Colormode() As Boolean
        Return IsSettingDirty(Setting.Colormode)
    End Function
    Public Function IsSettingDirty_Resolution() As Boolean
        Return IsSettingDirty(Setting.Resolution)
    End Function
    Public Function IsSettingDirty_Filter() As Boolean
        Return IsSettingDirty(Setting.Filter)
    End Function
    Public Function IsSettingDirty_AutoCrop() As Boolean
        Return IsSettingDirty(Setting.Autocrop)
    End Function
    Public Function IsSettingDirty_WhiteBalance() As Boolean
        Return IsSettingDirty(Setting.WhiteBalance)
    End Function
    Public Function IsSettingDirty_Orientation() As Boolean
        Return IsSettingDirty(Setting.Orientation)
    End Function
    Public Function IsSettingDirty_Compression() As Boolean
        Return IsSettingDirty(Setting.Compression)
    End Function
    Public Function IsSettingDirty_Sound() As Boolean
        Return IsSettingDirty(Setting.Sound)
    End Function
    Public Function IsSettingDirty_Bookmode() As Boolean
        Return IsSettingDirty(Setting.Bookmode)
    End Function

    ''' <summary>
    ''' Filter, Orientation, WhiteBalance, Sound and Compression go through unvalidated setters, so
    ''' -1 is accepted there. Colormode and the other validated settings are written to their fields
    ''' directly, because their setters would refuse -1.
    ''' </summary>
    Public Sub New()
        ' Set up all values to "Not available"
        ' If the real value cannot be obtained from the
        ' control these setings should fall back to the registry
        Me.m_iColormode = -1
        Me.m_iResolution = -1
        Me.m_iLight = -1
        Me.m_iLaser = -1
        ' This setter neither validates nor marks dirty.
        Me.LaserWakeUpFromSleep = -1
        Me.Filter = -1
        Me.m_iBrightness = -1
        Me.Orientation = -1
        Me.m_iAutocrop = -1
        Me.WhiteBalance = -1
        Me.m_iContrast = -1
        Me.Sound = -1
        Me.Compression = -1
        Me.Bookmode_Cutoff = 50 ' Set it to the default value
        ' Goes through SetBookmodeRegion, so the region becomes 50/50 with size 900x900.
        Me.SetBookmodeRegion(50, 50, 950, 950) ' Set it to the min/max default values

        Dim regEntry As Microsoft.Win32.RegistryKey

        'CURRENT_USER
        'Create or open software
        regEntry = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Telratro", False)

        If regEntry Is Nothing Then
            regEntry = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Telratro")
            regEntry.Close()
        Else
            regEntry.Close()
        End If
        regEntry = Nothing

        'Create or open sceye6
        regEntry = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Telratro\Sceye6", False)

        If regEntry Is Nothing Then
            regEntry = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Telratro\Sceye6")
            regEntry.Close()
        Else
            regEntry.Close()
        End If
        regEntry = Nothing

        'Create or open sceye_menu
        regEntry = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Telratro\Sceye6\sceye_menu2", False)

        If regEntry Is Nothing Then
            regEntry = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Telratro\Sceye6\sceye_menu2")
            regEntry.Close()
        Else
            regEntry.Close()
        End If

        ' Must be assigned before AppName below, because the AppName setter calls SetRegPath,
        ' which concatenates this path.
        Me.m_strDefaultRegPath = "Software\Telratro\Sceye6\sceye_menu2"
        ' The value assigned below differs from this preset, so the AppName setter runs and
        ' SetRegPath opens m_RegAccess before any load or save.
        Me.m_strAppName = "Default"

        Me.AppName = ""

        ' Construction marked Filter, Orientation, Bookmode_Cutoff, Bookmode_Region, AppName and
        ' others dirty. Clearing here means only later changes count as pending.
        Me.m_colDirtyList.Clear()

    End Sub

    ''' <summary>
    ''' Accepts any value; only a change of value marks it dirty.
    ''' </summary>
    Public Property Bookmode_Cutoff() As Integer
        Get
            Return CInt(Me.m_iBookmode_CutOff)
        End Get
        Set(ByVal Value As Integer)
            If (Me.Bookmode_Cutoff <> Value) Then
                Me.m_iBookmode_CutOff = Value
                SetDirty(Setting.Bookmode_Cutoff)
            End If
        End Set
    End Property

    Public Property Bookmode() As Integer
        Get
            Return CInt(Me.m_iBookmode)
        End Get
        Set(ByVal Value As Integer)
            If (Me.Bookmode <> Value) Then
                Me.m_iBookmode = Value
                SetDirty(Setting.Bookmode)
            End If
        End Set
    End Property


    Public Property Compression() As Integer
        Get
            Return CInt(Me.m_iCompression)
        End Get
        Set(ByVal Value As Integer)
            If Me.Compression <> Value Then
                Me.m_iCompression = Value
                SetDirty(Setting.Compression)
            End If
        End Set
    End Property

    Public Property Sound() As Integer
        Get
            Return CInt(Me.m_iSound)
        End Get
        Set(ByVal Value As Integer)
            If Me.Sound <> Value Then
                Me.m_iSound = Value
                SetDirty(Setting.Sound)
            End If
        End Set
    End Property


    ''' <summary>
    ''' A new name moves m_RegAccess to the matching subkey, creating it if needed. Later SaveToReg
    ''' and LoadFromReg calls use that subkey.
    ''' </summary>
    Public Property AppName() As String
        Get
            Return Me.m_strAppName
        End Get

        Set(ByVal Value As String)
            If Me.AppName <> Value Then
                Me.m_strAppName = Value
                Me.SetRegPath()
                SetDirty(Setting.AppName)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Accepts 0 to 100 inclusive; anything else is ignored without error and leaves the old value.
    ''' </summary>
    Public Property Contrast() As Integer
        Get
            Return CInt(Me.m_iContrast)
        End Get
        Set(ByVal Value As Integer)
            If Value <> Me.Contrast Then

                If Value >= 0 And Value <= 100 Then
                    Me.m_iContrast = Value
                    SetDirty(Setting.Contrast)
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' Accepts 0 to 4. SaveToReg stores any value above 0 as "1", so a 3 is saved as "1".
    ''' </summary>
    Public Property AutoCrop() As Integer
        Get
            Return CInt(Me.m_iAutocrop)
        End Get
        Set(ByVal Value As Integer)
            If Me.AutoCrop <> Value Then

                If Value = 0 Or Value = 1 Or Value = 2 Or Value = 3 Or Value = 4 Then
                    Me.m_iAutocrop = Value
                    SetDirty(Setting.Autocrop)
                End If

            End If
        End Set
    End Property

    Public Property WhiteBalance() As Integer
        Get
            Return CInt(Me.m_iWhiteBalance)
        End Get
        Set(ByVal Value As Integer)
            If Me.WhiteBalance <> Value Then
                Me.m_iWhiteBalance = Value
                SetDirty(Setting.WhiteBalance)
            End If
        End Set
    End Property

    Public Property Orientation() As Integer
        Get
            Return CInt(Me.m_iOrientation)
        End Get
        Set(ByVal Value As Integer)
            If Me.Orientation <> Value Then
                Me.m_iOrientation = Value
                SetDirty(Setting.Orientation)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Accepts only 1, 2 or 3; other values are ignored.
    ''' </summary>
    Public Property Colormode() As Integer
        Get
            Return CInt(Me.m_iColormode)
        End Get
        Set(ByVal Value As Integer)
            If Me.Colormode <> Value Then

                If Value = 1 Or Value = 2 Or Value = 3 Then
                    Me.m_iColormode = Value
                    SetDirty(Setting.Colormode)
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' Accepts only 1 to 4; other values are ignored.
    ''' </summary>
    Public Property Resolution() As Integer
        Get
            Return CInt(Me.m_iResolution)
        End Get
        Set(ByVal Value As Integer)
            If Me.Resolution <> Value Then

                If Value = 1 Or Value = 2 Or Value = 3 Or Value = 4 Then
                    Me.m_iResolution = Value
                    SetDirty(Setting.Resolution)
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' Accepts 1 to 27, plus 65536; 0, 28 and other values are ignored. 65536 is the value for
    ''' which Heller and Dunkler ask GetCurrentBrightness for a concrete level.
    ''' </summary>
    Public Property Brightness() As Integer
        Get
            Return CInt(Me.m_iBrightness)
        End Get
        Set(ByVal Value As Integer)
            If Me.Brightness <> Value Then

                If (Value > 0 And Value < 28) Or Value = 65536 Then
                    Me.m_iBrightness = Value
                    SetDirty(Setting.Brightness)
                End If
            End If
        End Set
    End Property

    Public Property Filter() As Integer
        Get
            Return CInt(Me.m_iFilter)
        End Get
        Set(ByVal Value As Integer)
            If Me.Filter <> Value Then
                Me.m_iFilter = Value
                SetDirty(Setting.Filter)
            End If
        End Set
    End Property

    ''' <summary>
    ''' 0 and 1 are stored. 99 leaves Laser unchanged, but sets LaserWakeUpFromSleep to 1 and marks
    ''' that setting dirty. Any other value is ignored.
    ''' </summary>
    Public Property Laser() As Integer
        Get
            Return Me.m_iLaser
        End Get
        Set(ByVal Value As Integer)
            If Me.Laser <> Value Then
                If Value = 0 Or Value = 1 Then
                    Me.m_iLaser = Value
                    SetDirty(Setting.Laser)
                ElseIf Value = 99 Then
                    Me.m_iLaserWakeUpFromSleep = 1
                    SetDirty(Setting.LaserWakeUpFromSleep)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, this one stores any value and never marks the setting dirty.
    ''' </summary>
    Public Property LaserWakeUpFromSleep() As Integer
        Get
            Return Me.m_iLaserWakeUpFromSleep
        End Get
        Set(ByVal Value As Integer)
            Me.m_iLaserWakeUpFromSleep = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts only 0 or 1.
    ''' </summary>
    Public Property Light() As Integer
        Get
            Return CInt(Me.m_iLight)
        End Get
        Set(ByVal Value As Integer)
            If (Me.Light <> Value) Then
                If Value = 0 Or Value = 1 Then
                    Me.m_iLight = Value
                    SetDirty(Setting.Light)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Steps brightness up by one. If the stored value is 65536 and the handler returns 10,
    ''' Brightness becomes 11; if no handler changes it, 65536 fails the &lt; 28 test and nothing
    ''' happens. Brightness is marked dirty whenever the step branch runs.
    ''' </summary>
    Public Sub Heller()
        Dim iBrightness As Integer = Me.Brightness

        If (iBrightness = 65536) Then
            RaiseEvent GetCurrentBrightness(iBrightness)
        End If

        If iBrightness < 28 Then
            Me.Brightness = iBrightness + 1
            SetDirty(Setting.Brightness)
        End If
    End Sub

    ''' <summary>
    ''' Steps brightness down by one, stopping at 1. A stored 65536 is first offered to
    ''' GetCurrentBrightness, and if it comes back unchanged the &gt; 1 test passes and the setter
    ''' ignores 65535. Brightness is marked dirty whenever the step branch runs.
    ''' </summary>
    Public Sub Dunkler()
        Dim iBrightness As Integer = Me.Brightness

        If (iBrightness = 65536) Then
            RaiseEvent GetCurrentBrightness(iBrightness)
        End If

        If iBrightness > 1 Then
            Me.Brightness = iBrightness - 1
            SetDirty(Setting.Brightness)
        End If
    End Sub

    ''' <summary>
    ''' True for any dirty entry, including AppName, Bookmode and the bookmode region, which
    ''' GetChangesAndClearDirtyList does not report.
    ''' </summary>
    Public Function HasPendingChanges() As Boolean
        Dim blHasPendingChanges As Boolean = False

        If Me.m_colDirtyList.Count > 0 Then
            blHasPendingChanges = True
        End If

        Return blHasPendingChanges
    End Function

    ''' <summary>
    ''' Makes sure the application subkey exists, then closes any previous handle before opening the
    ''' key writable, so only one handle is held at a time.
    ''' </summary>
    Private Sub SetRegPath()
        ' Create the entry, if it doesn't already exist
        Dim regEntry As Microsoft.Win32.RegistryKey

        'CURRENT_USER
        'Create or open sceye6a app
        regEntry = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Me.m_strDefaultRegPath & "\" & Me.m_strAppName, False)

        If regEntry Is Nothing Then
            regEntry = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Me.m_strDefaultRegPath & "\" & Me.m_strAppName)
            regEntry.Close()
        Else
            regEntry.Close()
        End If

        ' Releasing old reg path if one was open
        If (Me.m_RegAccess Is Nothing) = False Then
            Me.m_RegAccess.Close()
            Me.m_RegAccess = Nothing
        End If

        Me.m_RegAccess = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Me.m_strDefaultRegPath & "\" & Me.m_strAppName, True)
    End Sub

    ''' <summary>
    ''' Writes every value as a registry string, including -1 for settings never set. The dirty list
    ''' is left unchanged, and Bookmode and LaserWakeUpFromSleep are not written. True is returned
    ''' on every path that completes.
    ''' </summary>
    Public Function SaveToReg() As Boolean

        If Me.m_RegAccess Is Nothing Then
            Me.SetRegPath()
        End If

        Me.m_RegAccess.SetValue("Colormode", CStr(Me.Colormode), Microsoft.Win32.RegistryValueKind.String)
        Me.m_RegAccess.SetValue("Resolution", CStr(Me.Resolution), Microsoft.Win32.RegistryValueKind.String)
        Me.m_RegAccess.SetValue("Filter", CStr(Me.Filter), Microsoft.Win32.RegistryValueKind.String)
        Me.m_RegAccess.SetValue("Laser", CStr(Me.Laser), Microsoft.Win32.RegistryValueKind.String)
        Me.m_RegAccess.SetValue("Light", CStr(Me.Light), Microsoft.Win32.RegistryValueKind.String)

        ' Collapses the 0 to 4 autocrop range to a 0/1 flag when stored.
        If Me.AutoCrop > 0 Then
            Me.m_RegAccess.SetValue("Autocrop", "1", Microsoft.Win32.RegistryValueKind.String)
        Else
            Me.m_RegAccess.SetValue("Autocrop", "0", Microsoft.Win32.RegistryValueKind.String)
        End If

        Me.m_RegAccess.SetValue("Brightness", CStr(Me.Brightness), Microsoft.Win32.RegistryValueKind.String)
        Me.m_RegAccess.SetValue("Contrast", CStr(Me.Contrast), Microsoft.Win32.RegistryValueKind.String)
        Me.m_RegAccess.SetValue("Orientation", CStr(Me.Orientation), Microsoft.Win32.RegistryValueKind.String)

        Me.m_RegAccess.SetValue("Sound", CStr(Me.Sound), Microsoft.Win32.RegistryValueKind.String)

        Me.m_RegAccess.SetValue("Compression", CStr(Me.Compression), Microsoft.Win32.RegistryValueKind.String)

        Me.m_RegAccess.SetValue("Bookmode_CutOff", CStr(Me.Bookmode_Cutoff), Microsoft.Win32.RegistryValueKind.String)
        ' The region is saved as origin plus size, the same form it is stored in.
        Me.m_RegAccess.SetValue("Bookmode_left", CStr(Me.m_iBookmode_Left), Microsoft.Win32.RegistryValueKind.String)
        Me.m_RegAccess.SetValue("Bookmode_top", CStr(Me.m_iBookmode_Top), Microsoft.Win32.RegistryValueKind.String)
        Me.m_RegAccess.SetValue("Bookmode_width", CStr(Me.m_iBookmode_Width), Microsoft.Win32.RegistryValueKind.String)
        Me.m_RegAccess.SetValue("Bookmode_height", CStr(Me.m_iBookmode_Height), Microsoft.Win32.RegistryValueKind.String)

        Me.m_RegAccess.SetValue("WhiteBalance", CStr(Me.m_iWhiteBalance), Microsoft.Win32.RegistryValueKind.String)


        Return True
    End Function

    ''' <summary>
    ''' Values pass through the setters. Stored values that a validating setter refuses leave the
    ''' current value in place, and accepted values that differ mark the setting dirty. Each second
    ''' argument is the default used when the value is absent, and CInt throws on text that is not
    ''' numeric.
    ''' </summary>
    Public Function LoadFromReg() As Boolean

        If Me.m_RegAccess Is Nothing Then
            Me.SetRegPath()
        End If

        Me.Colormode = CInt(Me.m_RegAccess.GetValue("Colormode", "1"))
        Me.Resolution = CInt(Me.m_RegAccess.GetValue("Resolution", "3"))
        Me.Filter = CInt(Me.m_RegAccess.GetValue("Filter", "3"))
        ' A stored "99" sets LaserWakeUpFromSleep to 1 instead of changing Laser.
        Me.Laser = CInt(Me.m_RegAccess.GetValue("Laser", "1"))
        Me.Light = CInt(Me.m_RegAccess.GetValue("Light", "1"))
        Me.AutoCrop = CInt(Me.m_RegAccess.GetValue("Autocrop", "1"))
        ' The default 65536 is the brightness value that makes Heller and Dunkler query
        ' GetCurrentBrightness.
        Me.Brightness = CInt(Me.m_RegAccess.GetValue("Brightness", "65536"))
        Me.Contrast = CInt(Me.m_RegAccess.GetValue("Contrast", "50"))
        Me.Orientation = CInt(Me.m_RegAccess.GetValue("Orientation", "0"))
        Me.Sound = CInt(Me.m_RegAccess.GetValue("Sound", "1"))

        Me.Compression = CInt(Me.m_RegAccess.GetValue("Compression", "7"))

        Me.WhiteBalance = CInt(Me.m_RegAccess.GetValue("WhiteBalance", "2"))

        Me.Bookmode_Cutoff = 50 ' not supported in bookmode3
        ' The region fields are written directly, bypassing SetBookmodeRegion, so the region is
        ' reset to 50/50 with size 900x900 without being marked dirty, and the saved Bookmode_*
        ' values are never read back.
        Me.m_iBookmode_Left = 50
        Me.m_iBookmode_Top = 50
        Me.m_iBookmode_Width = 900
        Me.m_iBookmode_Height = 900


        Return True
    End Function

End Class
