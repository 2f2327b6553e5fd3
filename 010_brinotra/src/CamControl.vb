' Declares the state of a COM-visible user control: a registry path for the menu language, a
' settings object, size and connection bookkeeping, timers, the events it raises to its host, and
' menu items for auto-crop and filter choices. All members are instance state except the shared
' debug-output import and the constant.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports ContrastTrackbar
Imports brinotra.CamMenuSettings

<ComVisible(True)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CamControl
    Inherits System.Windows.Forms.UserControl


    'Debug Anzeige:
    <DllImport("kernel32.dll")>
    Public Shared Sub OutputDebugString(ByVal lpOutputString As String)
    End Sub


    'Registry, for the Language in CamMenu:
    Const m_strRegistryKey_Language As String = "SOFTWARE\Telratro\sceye6\sceye_messages"
    ''' <summary>
    ''' WithEvents lets methods bind to this settings object's events through Handles clauses, and
    ''' assigning a new instance to the field moves those bindings to it.
    ''' </summary>
    Private WithEvents m_CamMenuUserSettings As CamMenuSettings 'Eigene Settings-Klasse

    Private m_iOldHeight As Integer
    Private m_iOldWidth As Integer

    ''' <summary>
    ''' Like every Boolean field here, this starts as False, the Integer fields start at 0 and the
    ''' String fields at Nothing until code assigns them.
    ''' </summary>
    Private m_bCamInitialized As Boolean
    Private m_iSerialNumber As String
    Private m_strAppName As String
    Private m_bLockRegUpdate As Boolean

    'Für Multithreading:
    Private m_iInternalCurrentBrightnessValue As Integer
    Private m_iInternalConnectionStatus As Integer
    Private m_iInternalBookmodeEnabled As Integer
    Private m_iInternalA3Cam As Integer
    Private m_iInternal5MP As Integer
    Private m_iInternalMonoPro As Integer
    Private m_bLastConnectedInfoRefreshed As Boolean
    Private m_iInternalLastConnectedSerialNumber As Integer
    Private m_iInternalLastConnectedFirmware As Integer
    Private m_strInternalLastConnectedSerialNumberString As String
    Private m_iBrightnessWish As Integer

    Private m_bWithAutoCropEvent As Boolean

    'Liste mit Einträgen, die man ausgeblendet hat:
    Private m_colDisabledMenuItemList As Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Both timers are WithEvents, so their Tick handlers follow whichever Timer instance is
    ''' currently assigned to each field.
    ''' </summary>
    Private WithEvents m_tmrSetMenuWidth As Timer
    Private WithEvents m_tmrCamMenuSettings As Timer

    Private m_bDisableTimerOnExitControlOrContrastChange As Boolean
    Private m_bDisableSetMenuWidthOnResizeEvents As Boolean

    'Einstellung bei Minimized setzen, dann werden die Sachen wieder übernommen
    'Einstellung bei Normalized localisieren, denn hier ist Sie wieder
#Region "GetSettings Events"
    ''' <summary>
    ''' Raising any of these events with RaiseEvent does nothing when no handler is attached.
    ''' </summary>
    Public Event GetSettings As GetSettingsEventHandler
    Public Event SettingsSelected As SettingsSelectedEventHandler
    Public Event SettingsSelected2 As SettingsSelected2EventHandler
#End Region

#Region "Event Forwards"
    Public Event NewObjectDetected As NewObjectDetectedEventHandler
    Public Event NotifyImageReady As NotifyImageReadyEventHandler
    Public Event NotifyImageReadyOnMemory As NotifyImageReadyOnMemoryEventHandler
    Public Event ReRegisterUserLicence As ReRegisterUserLicenceEventHandler
    Public Event CamClosed As CamClosedEventHandler
    Public Event CamOpen As CamOpenEventHandler
#End Region

    ''' <summary>
    ''' The background colour is held as three separate integer channels instead of one Color value.
    ''' </summary>
    Private m_Backcolor_Red As Integer
    Private m_Backcolor_Green As Integer
    Private m_Backcolor_Blue As Integer

    Private m_bDockTop As Boolean

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents makes these menu items reachable from the whole assembly and lets Handles
    ''' clauses bind their events.
    ''' </summary>
    Friend WithEvents AutoCrop_Off As ToolStripMenuItem
    Friend WithEvents AutoCrop_On As ToolStripMenuItem
    Friend WithEvents AutoCrop_On_Intelligent As ToolStripMenuItem
    Friend WithEvents AutoCrop_On_Multi As ToolStripMenuItem
    Friend WithEvents TextAndImageFilterToolstripMenuItem As ToolStripMenuItem
    Friend WithEvents FilterOnQualityToolstripMenuItem As ToolStripMenuItem

End Class
