' Declares the delegate signatures for the events of a camera Windows Forms user control. They
' cover connection and stream changes, mouse input, capture progress, object detection, licence
' status, page completion and image delivery. Some signatures take a ByRef parameter that the
' handler writes back to the raiser. GetSettingsEventHandler lets a handler fill a settings bit
' array. The two in-memory image-ready delegates each carry a ByRef handled flag, which a
' subscriber can set to report that it consumed the image. Their image reference is an Integer
' passed ByRef, and SettingsSelected2EventHandler passes the full menu setting set in one call.
Partial Class CamControl
    Inherits System.Windows.Forms.UserControl

#Region "globale Variablen"

#Region "Events"

    Public Delegate Sub CamClosedEventHandler()
    Public Delegate Sub CamErrorEventHandler()
    Public Delegate Sub CamMouseDownEventHandler(ByVal button As Integer, ByVal x As Integer, ByVal y As Integer)
    Public Delegate Sub CamMouseUpEventHandler(ByVal button As Integer, ByVal x As Integer, ByVal y As Integer)
    Public Delegate Sub CamOpenEventHandler()
    Public Delegate Sub CaptureProgressEventHandler(ByVal iProgress As Integer)
    Public Delegate Sub ConnectionStatusChangedEventHandler(ByVal OldStatus As Long, ByVal NewStatus As Long)
    Public Delegate Sub GetSettingsEventHandler(ByRef iSettingsBitArray As Long)
    Public Delegate Sub InitializedEventHandler()
    Public Delegate Sub LiveStreamOffEventHandler()
    Public Delegate Sub LiveStreamOnEventHandler()
    Public Delegate Sub NewObjectDetectedEventHandler(ByVal status As Integer, ByVal ObjCounter As Integer, ByVal AutoBrightnessSteadyState As Integer, ByVal NumValidCorners As Integer)
    Public Delegate Sub NotifyImageReadyEventHandler(ByVal filename As String)
    Public Delegate Sub NotifyImageReadyOnMemory2EventHandler(ByRef pImg As Integer, ByVal width As Integer, ByVal height As Integer, ByVal bitperpixel As Integer, ByVal DPI As Integer, ByRef handled As Boolean)
    Public Delegate Sub NotifyImageReadyOnMemoryEventHandler(ByRef pImg As Integer, ByVal width As Integer, ByVal height As Integer, ByVal bitperpixel As Integer, ByRef handled As Boolean)
    Public Delegate Sub ReRegisterUserLicenceEventHandler(ByVal status As Integer)
    Public Delegate Sub SettingsSelected2EventHandler(ByVal iColormode As Integer, ByVal iResolution As Integer, ByVal iFilter As Integer, ByVal iLaser As Integer, ByVal iLight As Integer, ByVal iAutoCrop As Integer, ByVal iOrientation As Integer, ByVal iWhiteBalance As Integer, ByVal iContrast As Integer, ByVal iBrightness As Integer, ByVal iPlaySnapshotWav As Integer, ByVal iCompression As Integer)
    Public Delegate Sub SettingsSelectedEventHandler(ByVal iSelectedSetting As Integer)
    Public Delegate Sub SinglePageReadyEventHandler(ByVal iPageIndex As Integer)

#End Region

#End Region

End Class
