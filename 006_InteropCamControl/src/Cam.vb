' Wraps an embedded camera control, CamControl1, in a Windows Forms UserControl that the ComClass
' attribute exposes to COM as an ActiveX control. Each CamControl1 event is caught by a handler
' that re-raises a same-named event on this class, and most public methods pass their arguments
' straight to the matching CamControl1 method. The overridden WndProc and ValidationHandler make
' an ActiveX host see Enter, Leave and validation events for the control as a whole. Two fields
' connect GetLastFrameExt and GetImageBase64: a frame saved with AddParam 1 is recorded there, and
' a later GetImageBase64 call reads it once, returns it as Base64 and deletes the file.
Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.IO

<ComClass(Cam.ClassId, Cam.InterfaceId, Cam.EventsId)>
Partial Public Class Cam
    Inherits UserControl
#Region "ComRegistration"

    ' These GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    ' The Class Id needs to match the one in the Setup. 
    Public Const ClassId As String = "26af0aa7-aa66-484a-8cba-e4a1e58dbaea"
    ''' <summary>
    ''' InterfaceId and EventsId go with ClassId into the ComClass attribute. They identify the
    ''' class's COM dispatch interface and its COM event source interface.
    ''' </summary>
    Public Const InterfaceId As String = "de547908-38c9-4a9e-86c5-00c44dd1a0af"
    Public Const EventsId As String = "26aaffbf-e4f1-4ae3-8238-9ca6be1325d7"

    ' These routines perform the additional COM registration needed by 
    ' ActiveX controls.
    <EditorBrowsable(EditorBrowsableState.Never), ComRegisterFunction()> _
    Private Shared Sub Register(ByVal t As Type)

        ' Runs when the assembly is registered for COM, and hands the class's Type to
        ' ComRegistration.RegisterControl for the extra ActiveX registration.
        ComRegistration.RegisterControl(t)

    End Sub
    <EditorBrowsable(EditorBrowsableState.Never), ComUnregisterFunction()> _
    Private Shared Sub Unregister(ByVal t As Type)

        ' Counterpart of Register. It runs when the assembly is unregistered for COM.
        ComRegistration.UnregisterControl(t)
    End Sub

#End Region

    ' Events must be redeclared to be exposed to Windows Forms clients
    Public Event Click()
    ''' <summary>
    ''' Raised from the DoubleClick handler below, so COM hosts see the ActiveX-style names Click
    ''' and DblClick with no parameters.
    ''' </summary>
    Public Event DblClick()

    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        ' Drops sender and EventArgs, which the parameterless COM event has no place for.
        RaiseEvent Click()
    End Sub
    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub

    ' Some properties (BackgroundImage in this example) need to be shadowed to prevent
    ' Windows Forms clients from setting them.
    ' Other properties (like Visible) need to be shadowed to enable DispIds.

    Public Shadows Property Visible() As Boolean
        Get
            ' Passes straight to the base property. Shadowing gives it its own member on the
            ' exposed COM interface.
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property
    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    ' For properties that need conversion to OLE-compatible types, shadow
    ' the property and provide a friendlier alternative.
    Public Shadows Property ForegroundColor() As Integer
        Get
            ' Converts the Windows Forms Color to an OLE color Integer so COM clients work with a
            ' plain number. The setter does the reverse conversion.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ' Prevent local clients from accessing certain properties
    Public Shadows Property BackgroundColor() As Integer
        Get
            ' Same OLE color conversion as ForegroundColor, applied to BackColor.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property
    ''' <summary>
    ''' Always reads Nothing. Any assignment leaves the base image cleared, so no background image
    ''' is ever kept.
    ''' </summary>
    Public Overrides Property BackgroundImage() As Image
        Get
            Return Nothing
        End Get
        Set(ByVal value As Image)
            ' Only a non-null value shows the information box. Assigning Nothing is silent.
            If Not value Is Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, " + _
                       "please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            ' Runs even when value is Nothing, so the base image stays empty in every case.
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Calls only the base. Declaring it Public Overrides puts Refresh on the COM interface.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub
    Private Sub UserControl_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Focus loss is handed to ActiveXControlHelpers.HandleFocus with this control.
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    ''' <summary>
    ''' InitializeComponent builds the designer children first, and OnCreateControl is then called
    ''' explicitly from the constructor.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        OnCreateControl()
    End Sub
    ''' <summary>
    ''' The LinkDemand requires the immediate caller to hold unmanaged-code permission, because this
    ''' method sees raw window messages.
    ''' </summary>
    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As Message)

        ' Listen for operating system messages.
        Select Case m.Msg

            ' No case returns early, so the message still reaches MyBase.WndProc after the extra
            ' Enter.
            Case ActiveXControlHelpers.WM_SETFOCUS

                ' When you get the focus, fire the Enter event.
                Me.OnEnter(New EventArgs)

            ' WParam is compared as a whole Integer with the left and right button-down message
            ' codes. Other notifications are passed on untouched.
            Case ActiveXControlHelpers.WM_PARENTNOTIFY

                ' When you get a mouse down telling your parent about it,
                ' ensure that you are active.
                If m.WParam.ToInt32 = ActiveXControlHelpers.WM_LBUTTONDOWN OrElse _
                    m.WParam.ToInt32 = ActiveXControlHelpers.WM_RBUTTONDOWN Then
                    ' The ContainsFocus check avoids firing Enter again when focus is already
                    ' inside the control, for example when clicking from one child to another.
                    If Not Me.ContainsFocus Then Me.OnEnter(New EventArgs)
                End If

            ' Both guards keep a destroy message that arrives during or after disposal from
            ' calling Dispose a second time.
            Case ActiveXControlHelpers.WM_DESTROY

                ' When you are being destroyed, release the window reference.
                If Not Me.IsDisposed AndAlso Not Me.Disposing Then Me.Dispose()

        End Select

        ' Every message, handled above or not, gets default processing here.
        MyBase.WndProc(m)

    End Sub

    ''' <summary>
    ''' Each child added at any time gets ValidationHandler wired through
    ''' ActiveXControlHelpers.WireUpHandlers. This lets child validation drive this control's own
    ''' Leave, Validating and Validated.
    ''' </summary>
    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)

        ' When one of your children receives a validating event, check to 
        ' see if the focus has been lost. If focus has been lost, then 
        ' fire the leave event, then the validating event on yourself,
        ' and if you don't cancel, the validated event.

        If Not Me.ContainsFocus Then

            ' Leave always fires before validation once focus has left the whole control, even
            ' when CausesValidation is False.
            Me.OnLeave(e)
            If Me.CausesValidation Then
                Dim ce As New CancelEventArgs
                Me.OnValidating(ce)
                ' A cancel puts focus back on the active child and skips Validated. With no active
                ' child the cancel has no effect and Validated still fires.
                If ce.Cancel AndAlso Me.ActiveControl IsNot Nothing Then
                    Me.ActiveControl.Focus()
                    Return
                End If
                ' Validated reuses the child's EventArgs rather than a new instance.
                Me.OnValidated(e)
            End If

        End If

    End Sub
    'EVENTS-------------------------------------------------
    Public Event GetSettings(ByRef iSettingsBitArray As Long)
    ''' <summary>
    ''' Each event from here down mirrors a CamControl1 event of the same name and signature. The
    ''' CamControl1_ handlers below only re-raise them.
    ''' </summary>
    Public Event SettingsSelected(ByVal iSelectedSetting As Integer)
    ''' <summary>
    ''' Carries the full set of chosen settings as twelve separate Integers, in the order the
    ''' handler below passes them on.
    ''' </summary>
    Public Event SettingsSelected2(ByVal iColormode As Integer, ByVal iResolution As Integer, ByVal iFilter As Integer, ByVal iLaser As Integer, ByVal iLight As Integer, ByVal iAutoCrop As Integer, ByVal iOrientation As Integer, ByVal iWhiteBalance As Integer, ByVal iContrast As Integer, ByVal iBrightness As Integer, ByVal iPlaySnapshotWav As Integer, ByVal iCompression As Integer)
    Public Event NewObjectDetected(ByVal status As Integer, ByVal ObjCounter As Integer, ByVal AutoBrightnessSteadyState As Integer, ByVal NumValidCorners As Integer)
    Public Event NotifyImageReady(ByVal filename As String)
    ''' <summary>
    ''' pImg and handled are ByRef, so a client handler can change them and the new values flow back
    ''' through the re-raising handler to CamControl1.
    ''' </summary>
    Public Event NotifyImageReadyOnMemory(ByRef pImg As Integer, ByVal width As Integer, ByVal height As Integer, ByVal bitperpixel As Integer, ByRef handled As Boolean)
    Public Event ReRegisterUserLicence(ByVal status As Integer)
    Public Event CamClosed()
    Public Event CamOpen()
    Public Event CamError()
    ''' <summary>
    ''' The status values are Long, which is 64-bit in Visual Basic .NET.
    ''' </summary>
    Public Event ConnectionStatusChanged(ByVal OldStatus As Long, ByVal NewStatus As Long)
    Public Event Initialized()
    Public Event LiveStreamOff()
    Public Event LiveStreamOn()
    'END EVENTS-------------------------------------------------

    Private Sub CamControl1_CamClosed() Handles CamControl1.CamClosed
        RaiseEvent CamClosed()
    End Sub
    Private Sub CamControl1_CamError() Handles CamControl1.CamError
        RaiseEvent CamError()
    End Sub
    Private Sub CamControl1_CamOpen() Handles CamControl1.CamOpen
        RaiseEvent CamOpen()
    End Sub
    Private Sub CamControl1_ConnectionStatusChanged(ByVal OldStatus As Long, ByVal NewStatus As Long) Handles CamControl1.ConnectionStatusChanged
        ' Repaints before the client hears of the change, so the control shows the new state while
        ' the client handler runs.
        Me.Refresh()
        RaiseEvent ConnectionStatusChanged(OldStatus, NewStatus)
    End Sub
    Private Sub CamControl1_GetSettings(ByRef iSettingsBitArray As Long) Handles CamControl1.GetSettings
        ' iSettingsBitArray is ByRef on both sides, so a value set by the client handler returns
        ' to CamControl1.
        RaiseEvent GetSettings(iSettingsBitArray)
    End Sub
    Private Sub CamControl1_Initialized() Handles CamControl1.Initialized
        RaiseEvent Initialized()
    End Sub
    Private Sub CamControl1_LiveStreamOff() Handles CamControl1.LiveStreamOff
        RaiseEvent LiveStreamOff()
    End Sub
    Private Sub CamControl1_LiveStreamOn() Handles CamControl1.LiveStreamOn
        RaiseEvent LiveStreamOn()
    End Sub
    Private Sub CamControl1_NewObjectDetected(ByVal status As Integer, ByVal ObjCounter As Integer, ByVal AutoBrightnessSteadyState As Integer, ByVal NumValidCorners As Integer) Handles CamControl1.NewObjectDetected
        RaiseEvent NewObjectDetected(status, ObjCounter, AutoBrightnessSteadyState, NumValidCorners)
    End Sub
    Private Sub CamControl1_NotifyImageReady(ByVal filename As String) Handles CamControl1.NotifyImageReady
        RaiseEvent NotifyImageReady(filename)
        ' Here the repaint comes after the client's handler has finished, unlike in
        ' ConnectionStatusChanged.
        Me.Refresh()
    End Sub
    Private Sub CamControl1_NotifyImageReadyOnMemory(ByRef pImg As Integer, ByVal width As Integer, ByVal height As Integer, ByVal bitperpixel As Integer, ByRef handled As Boolean) Handles CamControl1.NotifyImageReadyOnMemory
        ' The client may change pImg or handled before the repaint, and CamControl1 receives those
        ' ByRef values.
        RaiseEvent NotifyImageReadyOnMemory(pImg, width, height, bitperpixel, handled)
        Me.Refresh()
    End Sub
    Private Sub CamControl1_ReRegisterUserLicence(ByVal status As Integer) Handles CamControl1.ReRegisterUserLicence
        RaiseEvent ReRegisterUserLicence(status)
    End Sub
    Private Sub CamControl1_SettingsSelected(ByVal iSelectedSetting As Integer) Handles CamControl1.SettingsSelected
        RaiseEvent SettingsSelected(iSelectedSetting)
    End Sub
    Private Sub CamControl1_SettingsSelected2(ByVal iColormode As Integer, ByVal iResolution As Integer, ByVal iFilter As Integer, ByVal iLaser As Integer, ByVal iLight As Integer, ByVal iAutoCrop As Integer, ByVal iOrientation As Integer, ByVal iWhiteBalance As Integer, ByVal iContrast As Integer, ByVal iBrightness As Integer, ByVal iPlaySnapshotWav As Integer, ByVal iCompression As Integer) Handles CamControl1.SettingsSelected2
        RaiseEvent SettingsSelected2(iColormode, iResolution, iFilter, iLaser, iLight, iAutoCrop, iOrientation, iWhiteBalance, iContrast, iBrightness, iPlaySnapshotWav, iCompression)
    End Sub
    'METHODS------------------------------------------------------------------------'
    Public Sub InitCameraExt(ByVal strLicenceName As String, ByVal strLicenceNumber As String)
        ' CamControl1 is initialized first. The scan state is then cleared so GetImageBase64
        ' returns an empty string until GetLastFrameExt records a new file.
        Me.CamControl1.InitCameraExt(strLicenceName, strLicenceNumber)
        m_strScannedFilename = ""
        m_bNewScan = False
        Me.Refresh()
    End Sub
    Public Sub ExitControl()
        Me.CamControl1.ExitControl()
    End Sub
    Public Function GetFrameAsync(ByVal strFilename As String) As Integer
        Me.CamControl1.GetFrameAsync(strFilename)
    End Function
    Public Function GetFrameSync(ByVal strFilename As String) As Long
        Me.CamControl1.GetFrameSync(strFilename)
    End Function
    Public Function GetBrightness() As Integer
        GetBrightness = Me.CamControl1.GetBrightness()
    End Function
    ''' <summary>
    ''' Path of the last frame file recorded by GetLastFrameExt. GetImageBase64 reads it and clears
    ''' it after a successful encode.
    ''' </summary>
    Private m_strScannedFilename As String
    ''' <summary>
    ''' Set True only by GetLastFrameExt. GetImageBase64 clears it on entry, so each recorded file
    ''' is attempted at most once.
    ''' </summary>
    Private m_bNewScan As Boolean
    Public Function GetLastFrameExt(ByVal strFilename As String, ByVal AddParam As Long) As Integer
        ' CamControl1's result is returned unchanged, whatever AddParam is.
        GetLastFrameExt = Me.CamControl1.GetLastFrameExt(strFilename, AddParam)
        ' Only AddParam 1 records the file. With any other value, such as 0, the earlier recorded
        ' file and flag stay as they were.
        If (AddParam = 1) Then
            ' Records the path only if a file really exists there after the call. For example,
            ' saving to a.jpg with AddParam 1 lets the next GetImageBase64 return a.jpg's bytes.
            If File.Exists(strFilename) Then
                m_strScannedFilename = strFilename
                m_bNewScan = True
            End If
        End If
    End Function
    Public Function GetSelection(ByVal index As Integer, ByRef left As Integer, ByRef right As Integer, ByRef top As Integer, ByRef bottom As Integer) As Long
        ' The four ByRef edges are filled by CamControl1 for the selection at index.
        GetSelection = Me.CamControl1.GetSelection(index, left, right, top, bottom)
    End Function
    Public Function GetSerialNum() As Integer
        GetSerialNum = Me.CamControl1.GetSerialNum()
    End Function
    Public Sub GetServiceStatus(ByRef nInstances As Integer, ByRef ConnectionStatus As Integer, ByRef ButtonStatus As Integer, ByRef StreamRunning As Integer, ByRef FrameCounter As Integer, ByRef BadFrameCounter As Integer)
        ' All six status values come back through the ByRef arguments, which are passed straight
        ' through.
        Me.CamControl1.GetServiceStatus(nInstances, ConnectionStatus, ButtonStatus, StreamRunning, FrameCounter, BadFrameCounter)
    End Sub
    Public Function GetShutterWidth() As Integer
        GetShutterWidth = Me.CamControl1.GetShutterWidth()
    End Function
    Public Function GetStatus() As Integer
        GetStatus = Me.CamControl1.GetStatus()
    End Function
    Public Sub LaserSwitch(ByVal state As Integer)
        Me.CamControl1.LaserSwitch(state)
    End Sub
    Public Sub LightSwitch(ByVal state As Integer)
        Me.CamControl1.LightSwitch(state)
    End Sub
    Public Sub PauseStream()
        ' PauseStream and ProceedStream are separate calls, both forwarded one-to-one.
        Me.CamControl1.PauseStream()
    End Sub
    Public Sub PerformReset()
        Me.CamControl1.PerformReset()
    End Sub
    Public Sub ProceedStream()
        Me.CamControl1.ProceedStream()
    End Sub
    Public Function RegisterUserLicence(ByVal strUserLicence As String) As Integer
        Me.CamControl1.RegisterUserLicence(strUserLicence)
    End Function
    Public Sub SetAnimation(ByVal AnimationTime As Integer, ByVal AnimationDirection As Integer)
        Me.CamControl1.SetAnimation(AnimationTime, AnimationDirection)
    End Sub
    Public Sub SetAutoDetection(ByVal status As Integer)
        Me.CamControl1.SetAutoDetection(status)
    End Sub
    Public Sub SetAutoDetectionPauseObj(ByVal width As Integer, ByVal height As Integer, ByVal tolerance As Integer)
        ' Width, height and tolerance are forwarded as given, with no range check here.
        Me.CamControl1.SetAutoDetectionPauseObj(width, height, tolerance)
    End Sub
    Public Sub SetBrightness(ByVal brightness As Integer)
        Me.CamControl1.SetBrightness(brightness)
    End Sub
    Public Function GetAutobrightnessSteadyState() As Integer
        GetAutobrightnessSteadyState = Me.CamControl1.GetAutobrightnessSteadyState()
    End Function
    Public Sub SetBrightnessDelta(ByVal iDelta As Integer)
        Me.CamControl1.SetBrightnessDelta(iDelta)
    End Sub
    Public Sub SetColorMode(ByVal colormode As Integer)
        Me.CamControl1.SetColorMode(colormode)
    End Sub
    Public Sub SetContrast(ByVal Value As Integer)
        Me.CamControl1.SetContrast(Value)
    End Sub
    Public Sub SetLensZoom(ByVal Value As Integer)
        Me.CamControl1.SetLensZoom(Value)
    End Sub
    Public Sub SetLightProfile(ByVal iLightProfile As Integer)
    End Sub
    Public Function SetSaveAddParam(ByVal iSetSaveAddParam As Integer) As Integer
        Me.CamControl1.SetSaveAddParam(iSetSaveAddParam)
    End Function
    Public Function SetSaveColorMode(ByVal iSaveColorMode As Integer) As Integer
        Me.CamControl1.SetSaveColorMode(iSaveColorMode)
    End Function
    Public Function SetSaveDPI(ByVal iSaveDPI As Integer) As Integer
        Me.CamControl1.SetSaveDPI(iSaveDPI)
    End Function
    ''' <summary>
    ''' Both index and Value are 64-bit Long.
    ''' </summary>
    Public Sub SetSpecialFeatures(ByVal index As Long, ByVal Value As Long)
        Me.CamControl1.SetSpecialFeatures(index, Value)
    End Sub
    Public Sub StartLive()
        Me.CamControl1.StartLive()
    End Sub
    Public Sub StopLive()
        Me.CamControl1.StopLive()
    End Sub
    Public Sub GetCameraDetails(ByRef P_ID As Integer, ByRef firmware As Integer, ByRef serialnumber As Integer)
        Me.CamControl1.GetCameraDetails(P_ID, firmware, serialnumber)
    End Sub
    Public Function SetSelection(ByVal left As Short, ByVal right As Short, ByVal top As Short, ByVal bottom As Short) As Integer
        ' The edges are Short here, while GetSelection returns them as Integer.
        Me.CamControl1.SetSelection(left, right, top, bottom)
    End Function
    Public Sub SetShutterWidth(ByVal iValue As Short)
        Me.CamControl1.SetShutterWidth(iValue)
    End Sub
    Public Sub SetAutoDetectionSensibility(ByVal iSensibility As Integer)
        Me.CamControl1.SetAutoDetectionSensibility(iSensibility)
    End Sub
    Public Function GetAutoDetectionSensibility() As Integer
        GetAutoDetectionSensibility = Me.CamControl1.GetAutoDetectionSensibility()
    End Function
    Public Sub SetAppName(ByVal strAppName As String)
        Me.CamControl1.SetAppName(strAppName)
    End Sub
    Public Function GetLaserStatus() As Integer
        GetLaserStatus = Me.CamControl1.GetLaserStatus()
    End Function
    Public Function GetLEDStatus() As Integer
        GetLEDStatus = Me.CamControl1.GetLEDStatus()
    End Function
    Public Sub LEDSwitch(ByVal status As Integer)
        Me.CamControl1.LEDSwitch(status)
    End Sub
    Public Sub SetMenuFontSize(ByVal iFontSize As Integer)
        Me.CamControl1.SetMenuFontSize(iFontSize)
    End Sub
    Public Function GetSerialNumberString() As String
        GetSerialNumberString = Me.CamControl1.GetSerialNumberString()
    End Function
    Public Function GetLastConnectedSerialNumber() As Integer
        ' Called without parentheses, the same as the other GetLastConnected members below.
        GetLastConnectedSerialNumber = Me.CamControl1.GetLastConnectedSerialNumber
    End Function
    Public Function GetLastConnectedFirmware() As Integer
        GetLastConnectedFirmware = Me.CamControl1.GetLastConnectedFirmware
    End Function
    Public Function GetLastConnectedSerialNumberString() As String
        GetLastConnectedSerialNumberString = Me.CamControl1.GetLastConnectedSerialNumberString
    End Function
    Public Function GetAutoDetection() As Integer
        GetAutoDetection = Me.CamControl1.GetAutoDetection()
    End Function
    Public Sub ShowMenu(ByVal bEnabled As Boolean, ByVal strAppName As String)
        Me.CamControl1.ShowMenu(bEnabled, strAppName)
    End Sub
    Public Sub ShowContrastSlider(ByVal bEnabled As Boolean)
        Me.CamControl1.ShowContrastSlider(bEnabled)
    End Sub
    Public Sub ShowBrightnessSlider(ByVal bEnabled As Boolean)
        Me.CamControl1.ShowBrightnessSlider(bEnabled)
    End Sub
    Public Function GetConnectionStatus() As Integer
        ' Pumps pending window messages twice, with a 50 ms sleep after each, so about 100 ms plus
        ' handling time passes before the query. Events raised meanwhile, including CamControl1's,
        ' run re-entrantly on this thread.
        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(50)
        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(50)
        GetConnectionStatus = Me.CamControl1.GetConnectionStatus()
    End Function
    Public Sub ReloadLanguage()
        Me.CamControl1.ReloadLanguage()
    End Sub
    Public Sub SetInfoText(ByVal strInfoMessage As String)
        Me.CamControl1.SetInfoText(strInfoMessage)
    End Sub
    Public Sub AddToDisabledMenuItemList(ByVal strItemName As String)
        Me.CamControl1.AddToDisabledMenuItemList(strItemName)
    End Sub
    Public Function GetArmStatus() As Object
        ' Returns whatever Object CamControl1 gives, with no conversion.
        GetArmStatus = Me.CamControl1.GetArmStatus()
    End Function
    Public Sub GetInternalState(ByVal iQueryType As Integer, ByRef iRetVal1 As Integer, ByRef iRetVal2 As Integer, ByRef iRetVal3 As Integer, ByRef iRetVal4 As Integer, ByRef iRetVal5 As Integer, ByRef iRetVal6 As Integer, ByRef iRetVal7 As Integer, ByRef iRetVal8 As Integer, ByRef strRetVal1 As String, ByRef strRetval2 As String, ByRef dRetVal1 As Double, ByRef dRetVal2 As Double)
        ' Locals are used instead of passing the ByRef parameters straight through.
        Dim i1 As Integer
        Dim i2 As Integer
        Dim i3 As Integer
        Dim i4 As Integer
        Dim i5 As Integer
        Dim i6 As Integer
        Dim i7 As Integer
        Dim i8 As Integer
        Dim s1 As String
        Dim s2 As String
        Dim d1 As Double
        Dim d2 As Double
        ' Preset values: any output CamControl1 leaves untouched comes back as -1, an empty string
        ' or 0, not the caller's earlier value. For a query that fills only the first Integer,
        ' iRetVal2 to iRetVal8 read -1.
        i1 = -1
        i2 = -1
        i3 = -1
        i4 = -1
        i5 = -1
        i6 = -1
        i7 = -1
        i8 = -1
        s1 = ""
        s2 = ""
        d1 = 0
        d2 = 0
        Me.CamControl1.GetInternalState(iQueryType, i1, i2, i3, i4, i5, i6, i7, i8, s1, s2, d1, d2)
        ' Copies all twelve results back to the caller only after the call has returned.
        iRetVal1 = i1
        iRetVal2 = i2
        iRetVal3 = i3
        iRetVal4 = i4
        iRetVal5 = i5
        iRetVal6 = i6
        iRetVal7 = i7
        iRetVal8 = i8
        strRetVal1 = s1
        strRetval2 = s2
        dRetVal1 = d1
        dRetVal2 = d2
    End Sub
    Public Sub GetFastModeStatus(ByRef iFastModeStatus As Integer)
        ' The status is passed ByRef straight through, so an unset value keeps the caller's input.
        Me.CamControl1.GetFastModeStatus(iFastModeStatus)
    End Sub
    Public Sub GetAutoSelection2(ByRef status As Integer, ByRef angle As Double, ByRef p1x As Integer, ByRef p1y As Integer, ByRef p2x As Integer, ByRef p2y As Integer, ByRef p3x As Integer, ByRef p3y As Integer, ByRef p4x As Integer, ByRef p4y As Integer)
        ' The angle and four corner points are written by CamControl1 directly into the caller's
        ' ByRef arguments.
        Me.CamControl1.GetAutoSelection2(status, angle, p1x, p1y, p2x, p2y, p3x, p3y, p4x, p4y)
    End Sub
    Private Sub Cam_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Repaints once when the control is loaded.
        Refresh()
    End Sub
    Public Function GetContrast() As Integer
        GetContrast = Me.CamControl1.GetContrast
    End Function
    ''' <summary>
    ''' Returns an empty string unless a frame recorded by GetLastFrameExt is still pending and can
    ''' be read.
    ''' </summary>
    Public Function GetImageBase64() As String
        Dim data As [Byte]()
        Dim fstream As FileStream = Nothing
        Dim bytesRead As Long
        Dim base64 As String
        GetImageBase64 = ""
        base64 = ""
        If m_bNewScan Then
            ' Cleared before any reading, so a failed read is not retried. A second call for the
            ' same frame returns an empty string.
            m_bNewScan = False
            If File.Exists(m_strScannedFilename) Then
                Try
                    fstream = New FileStream(m_strScannedFilename, FileMode.Open, FileAccess.Read)
                    ' The buffer is sized to the file length. A length beyond Integer range makes
                    ' CInt throw, and the Catch below returns an empty string. A zero-length file
                    ' gives an empty array.
                    ReDim data(CInt(fstream.Length) - 1)
                    bytesRead = fstream.Read(data, 0, CInt(fstream.Length))
                    fstream.Close()
                Catch ex As Exception
                    ' The stream is closed on failure, and the message is written to the console
                    ' only.
                    If fstream IsNot Nothing Then fstream.Close()
                    Console.WriteLine("{0}", ex.Message)
                    GetImageBase64 = ""
                    Exit Function
                End Try
                base64 = ""
                Try
                    ' Any other exception from the conversion is not caught here and propagates to
                    ' the caller.
                    base64 = Convert.ToBase64String(data, 0, data.Length)
                Catch exA As System.ArgumentNullException
                    Console.WriteLine("Binary data array is null.")
                    GetImageBase64 = ""
                    Exit Function
                End Try
                ' An empty encoding, as from a zero-length file, returns an empty string and
                ' leaves the file and its path in place.
                If (base64.Trim.Length > 0) Then
                    GetImageBase64 = base64
                    Try
                        If File.Exists(m_strScannedFilename) Then
                            ' Deletion errors are swallowed, and the Base64 text is still
                            ' returned.
                            File.Delete(m_strScannedFilename)
                        End If
                    Catch ex_1 As Exception
                    End Try
                    ' Clearing the path after success means a later call cannot reread the deleted
                    ' file.
                    m_strScannedFilename = ""
                End If
            End If
        End If
    End Function
    Public Sub SetInternalState(ByVal iType As Integer, ByVal iVal1 As Integer, ByVal iVal2 As Integer, ByVal iVal3 As Integer, ByVal iVal4 As Integer, ByVal iVal5 As Integer, ByVal iVal6 As Integer, ByVal iVal7 As Integer, ByVal iVal8 As Integer, ByRef iRetVal1 As Integer, ByRef iRetVal2 As Integer)
        ' Unlike GetInternalState, the ByRef outputs go straight through, so values CamControl1
        ' leaves untouched keep the caller's input.
        Me.CamControl1.SetInternalState(iType, iVal1, iVal2, iVal3, iVal4, iVal5, iVal6, iVal7, iVal8, iRetVal1, iRetVal2)
    End Sub

End Class
