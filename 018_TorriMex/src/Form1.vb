' Declares the state and native entry points of the main window's partial class. The fields fall
' into camera and connection flags, scan and autofeed settings, WinForms timers, helper objects,
' and designer controls declared WithEvents so that Handles clauses can bind to their events.
' Every field except the logger is left at its default here, so the timers, lists, lock objects
' and mutex must be created before any handler or thread touches them. The native declarations
' cover an OCR library, debugger output, short-path lookup and window messaging.
Imports System.Threading
Imports System.Text
Imports System.Math
Imports System.ComponentModel
Imports System.Collections.Generic
Imports SC_ManualCrop_DLL
Imports System.Runtime.InteropServices
Imports TorriMex.Telratro.clsMyResources
Imports AxSC_MVCAM1Lib
Imports System.Drawing
Imports SceyeLicFileDecoder

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared and created once when the type initializes, so every Form1 instance writes through
    ''' the same log4net logger, which is named after the Form1 type.
    ''' </summary>
    Public Shared ReadOnly gLog As log4net.ILog = log4net.LogManager.GetLogger(GetType(Form1))

#Region "aus SC_Cam 40"
    Private Const cBorder As Integer = 3
    Private Const cGrip As Integer = 1
    Private Const cCaption As Integer = 1
    Private Const cCaptionIcons As Integer = 1


    Private Const cProgramTitle As String = "Sceye Docs & Pages"


    ''' <summary>
    ''' Message enthält die Infos darüber,ob die Form eine alte oder neue Auflösung hat
    ''' </summary>
    Public Structure WinMessage
        ''' <summary>
        ''' The new size, paired with f_old_size so that a receiver can compare the two and tell a
        ''' real resize from an unchanged size. Because WinMessage is a Structure, assigning or
        ''' passing it copies both sizes, so editing a copy never changes the sender's value.
        ''' </summary>
        Public size As Size

        Public f_old_size As Size
    End Structure

#End Region


#Region "Message filter list"

    ''' <summary>
    ''' Not created at declaration, so it stays Nothing until assigned, and calling Add or iterating
    ''' before that throws a NullReferenceException.
    ''' </summary>
    Private m_lstWindowMessages As List(Of WindowMessageFilter)

#End Region


    Private m_FormFrameColor As Color
    Private m_FormFrameColorLight As Color
    Private m_LabelLineColor As Color
    Private m_LabelLineForeColor As Color
    Private m_TabActiveForeColor As Color
    Private m_TabInactiveForeColor As Color
    Private m_TabDisabledForeColor As Color

    Private m_AutoExportProfile As FavData

    '''Frames, die durch das Autofeed in den Stapel kopiert werden, damit es bei vorheriger Kalibrierung keine Konflikte gibt

    Private m_ScanBuffer As List(Of Bitmap)

    ''' <summary>
    ''' A plain Object of the kind used only as a SyncLock target. It starts as Nothing, and locking
    ''' on Nothing throws, so it must be created before the first lock.
    ''' </summary>
    Private m_objScanBufferLock As Object
    'Prescan darf nur laufen, wenn der Scanvorgang nicht durch Timer_mcLC zuende geführt werden kann

    Private m_bScanRunning As Boolean

    Private m_bLockScanProcessingDuringCalibration As Boolean

    Private m_PrescanImage As Bitmap

    Private m_bCamClosed As Boolean
    Private m_bCamDisconnected As Boolean
    Private m_iConnectionStatus As Integer
    Private m_bA3Cam As Boolean
    Private m_bCam_S_Type As Boolean
    Private m_bSpecialVersion_PriviLor_BAG As Boolean

    Private m_bPhase_0_Completed As Boolean

    Private m_TimingManager As clsTimingRegistryManager

    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick through the message loop on the UI thread. Handlers
    ''' can therefore touch controls directly, but a slow handler freezes the window and delays
    ''' every other timer here.
    ''' </summary>
    Private WithEvents m_tmrHeartBeat As System.Windows.Forms.Timer

    '#####################################################################
    'Timer
    Private WithEvents m_tmrUpdateGUI As System.Windows.Forms.Timer

    Private WithEvents m_tmrFastUpdateGUI As System.Windows.Forms.Timer
    Private m_iUpdateGUICounter As Integer
    Private WithEvents m_tmrTwainTransferClick As System.Windows.Forms.Timer

    Private m_Options As clsOptions    'behandelt die Verwaltung der Schalter für verschiedene Warnmeldungen

    Private m_bFirstStart As Boolean

    Private m_nTimeStampScan As DateTime
    Private WithEvents m_ApplicationIntroForm As frmApplicationIntro

    Private WithEvents m_tmrTimeScan As System.Windows.Forms.Timer
    Private WithEvents m_tmrAutoFeedGUITransferButton As System.Windows.Forms.Timer
    Private m_iTimeScanCountdown As Integer

    Private m_lstFoldersToDeleteOnExit As List(Of String)

    Private WithEvents m_frmOptionsDialog As frmOptions

    ''' <summary>
    ''' DoWork runs on a thread-pool thread and must not touch controls. ProgressChanged and
    ''' RunWorkerCompleted come back to the UI thread when RunWorkerAsync is called from it.
    ''' </summary>
    Private WithEvents m_bgWorker_StartSceyeMonitor As BackgroundWorker

    Private WithEvents m_tmr_ScanProgress As System.Windows.Forms.Timer
    ''' <summary>
    ''' A second lock-style Object, named for the scan progress counter below. Incrementing an
    ''' Integer is not atomic, so concurrent updates to that counter need this lock, or Interlocked,
    ''' to avoid lost counts.
    ''' </summary>
    Private m_obj_LockIncrementScanProgress As Object
    Private m_iScanProgressCounter As Integer

    Private m_strFastScan_DocIdentifier As String
    Private m_iFastScan_Mode As Integer


    Private m_bFastScan_LockDoubleClick As Boolean

    Private m_bLicFilesCopiedFromProgramData As Boolean
    Private m_bLockKeyEventsDuringDocumentNaming As Boolean

    Private WithEvents m_EasyGUI As clsEasyGUI

    Private m_TwainTransferData As clsTwainTransferData


    Private m_bRemoteLicenseStoreChecked As Boolean

    Private m_frmLongScanNotice As frmNotice
    Private WithEvents m_tmr_long_scan_notice As System.Windows.Forms.Timer
    Private m_bScanFormatUnknown As Boolean

    ''' <summary>
    ''' Timestamps like these default to DateTime.MinValue, so an elapsed-time check against one
    ''' reads as a very large gap until it is first set.
    ''' </summary>
    Private m_dateOptimizeBG_ManualButtonUpdateTimestamp As System.DateTime
    Private m_dateManualWhiteBalance_ManualButtonUpdateTimestamp As System.DateTime

    Private m_dateAutoBrightnessDefaultChangedTImestamp As DateTime
    Private m_bLockBrightnessDefaultChangedEvent As Boolean

    Private m_dtStartTimestamp As DateTime

#Region "MainForm-Variables"



    Private m_LastCamOrientation As CamOrientation
    Private m_iLastScanButtonActiveState As Integer

    Private m_bFormLoadComplete As Boolean

    Private m_iCamArmStatus As Integer


#End Region

    Private m_frm_calib As frmSizeCalibration

    Private m_bDontShowAutistaTransferSizeWarnMessageAgain As Boolean

    Private WithEvents m_FavManager As clsFavManager


    Private m_bCtrlKeyPressed As Boolean

    ''' <summary>
    ''' The base of the list-view message range. Adding 53 gives &amp;H1035 for the icon-spacing
    ''' message, which takes the horizontal spacing in the low word of lParam and the vertical
    ''' spacing in the high word.
    ''' </summary>
    Private Const LVM_FIRST As Int32 = &H1000
    Private Const LVM_SETICONSPACING As Int32 = LVM_FIRST + 53


#Region "Autofeed Variables"

    ''' <summary>
    ''' Unlike SyncLock, a Mutex is owned by the thread that acquires it, and only that thread may
    ''' release it; releasing it from another thread throws. It is left unassigned here.
    ''' </summary>
    Private m_TwainTransferDataMutex As Mutex


    Private m_bFormClosing As Boolean
    Private m_bPrintingMode As Boolean

    Private m_bAutoFeedInsertBarCodePage As Boolean

    Private m_bAutoFeedGUI As Boolean
    Private m_bAutoFeedLaserSet As Boolean
    Private m_bAutoFeedLaserOn As Boolean


    Private m_iAutoFeedColorMode As Integer
    Private m_iAutoFeedColorMode_Original As Integer

    Private m_iAutoFeedDPI As Integer
    Private m_iAutoFeedDPI_Original As Integer
    Private m_bAutoFeedCloseAppWithTransfer As Boolean

    Private m_bAutoFeedColorModeSet As Boolean
    Private m_bAutoFeedResolutionSet As Boolean

#End Region

    Private m_clsLanguage As Telratro.ClsLanguage

#Region "Borderless-Fullscreen Variables"
    ''' <summary>
    ''' Standard Win32 window style bits, declared without As, so each takes Integer from its
    ''' literal. WS_CAPTION (&amp;HC00000) already contains the WS_DLGFRAME bit (&amp;H400000), so
    ''' clearing WS_CAPTION also clears WS_DLGFRAME.
    ''' </summary>
    Public Const WS_CAPTION = &HC00000
    Public Const WS_DLGFRAME = &H400000
    ''' <summary>
    ''' This is the sizing border; clearing it together with the caption bits leaves a window with
    ''' no title bar and no resize frame.
    ''' </summary>
    Public Const WS_THICKFRAME = &H40000

#End Region


#Region "PageSnapshot variables"

    '''Flag um unterscheiden zu können, ob ein PageSnapshot ausgelöst werden soll
    Private m_bPageSnapshotMode As Boolean


    '''Name der Datei die bei einem Snapshot statt der richtigen Scan abgepseichert wird
    Private m_strSnapshotFilename As String

#End Region

    ''' <summary>
    ''' Declared as Long, so incrementing it once per tick cannot overflow within any realistic run
    ''' time.
    ''' </summary>
    Private m_Timer_Tick_Counter As Long


    Private m_strUserLic As String

    Private m_FirstTime As Boolean

    Private m_strDateiName As String
    Private m_strLastTargetFolder As String

    Private m_iColormode As Integer
    Private m_iContrast As Integer

    Private m_iSaveDPI As Integer
    Private m_iSaveAddParam As Integer
    Private m_iDefaultCompression As Integer

    Private m_bLockEvents As Boolean
    Private m_bInitialized As Boolean
    Private m_bLockSnapshot As Boolean

    Private m_iPageTimeoutCount As Integer

    Private m_strApplicationTempFolder As String

    Private WithEvents m_tmrPageTimeout As System.Windows.Forms.Timer
    Private WithEvents m_tmrNewObjDetected_PauseSymbol As System.Windows.Forms.Timer
    Private WithEvents m_tmrTWAINKeepAlive As System.Windows.Forms.Timer
    Private WithEvents m_tmrCloseAppTimer As System.Windows.Forms.Timer

    Private m_frmProgress As frmProgress
    Private m_frmExportProgress As frmProgress

    Private m_clsRegistry As ClsRegistry

    Private m_bAutoWhiteBalance As Boolean
    Private m_iComboBoxPrevIndex As Integer

    Private m_iAutoCropMultiMode As Integer



    Private m_bUseConfigFile As Boolean
    Private m_configFile As ConfigFile

    Private m_iMultiscanShortCutState As Integer

    Private m_bNoDeletionOnEmailExport As Boolean


    Private m_bNoProgressEventDuringSyncExport As Boolean

    Private WithEvents m_tmrMultiScanShortcut As System.Windows.Forms.Timer


    Private WithEvents m_MultiDok As MultiDok


    Private WithEvents m_tmrExportProgress As System.Windows.Forms.Timer


    Private m_toolboxHelper As ToolboxHelper


    Private WithEvents m_tmrAfterSizeChanged As System.Windows.Forms.Timer

    Private m_PrintImage As Bitmap

    Private m_eSaveToFolderFormat As MultiDok.ExportFormat

    Private m_LV_Favourites_MousePos As System.Drawing.Point
    Private m_LV_Favourites_SelectedItem As ListViewItem

    ''' <summary>
    ''' The designer's component container. It is not created here, and components added to it are
    ''' disposed when it is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents RB_Bright_4 As System.Windows.Forms.RadioButton
    Friend WithEvents TLP_LogoAndVersion As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PBox_TwainLogo As System.Windows.Forms.PictureBox
    Friend WithEvents Label_Version As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GBox_Brightness As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents GBox_ColorCalibrationCorrection As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents RB_CCC_0 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_CCC_2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_CCC_1 As System.Windows.Forms.RadioButton
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TLP_Scan_Buttons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Btn_ScannerOrientation As System.Windows.Forms.Button
    Friend WithEvents Btn_OptimizeBG As System.Windows.Forms.Button
    Friend WithEvents Btn_ManualWhiteBalance As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Btn_Scan As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ScColoredProgressBar1 As SCColoredProgressBar40.SCColoredProgressBar
    Friend WithEvents TableLayoutPanel9 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblAutistaTwainTransferCapacity As System.Windows.Forms.Label
    Friend WithEvents lblAutistaSessionTime As System.Windows.Forms.Label
    Friend WithEvents lblAutistaSessionTimeRemainingSeconds As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MyAutoscanRibbon1 As MyAutoscanRibbon
    Friend WithEvents Btn_Form_Help As System.Windows.Forms.Button
    Friend WithEvents Panel_Cam As System.Windows.Forms.Panel
    ''' <summary>
    ''' An ActiveX camera control hosted through an Ax wrapper. It works only if the COM control is
    ''' registered on the machine and the form runs on an STA thread.
    ''' </summary>
    Friend WithEvents CamControl1 As AxSC_MVCAM1Lib.AxSC_MVCam1

    ''' <summary>
    ''' Binds to the ANSI entry point through the Alias. With Declare, a ByVal String buffer is
    ''' copied out to native memory and back, so the caller must pass a string already padded to
    ''' cchBuffer characters and then cut it at the returned length. The return value is the path
    ''' length, 0 on failure, or the size needed if the buffer was too small.
    ''' </summary>
    Private Declare Function apiGetShortPathName Lib "Kernel32" Alias "GetShortPathNameA" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer


    ''' <summary>
    ''' sc_ocr.dll is loaded only when one of its functions is first called, so a missing library
    ''' shows up as DllNotFoundException at that call, not at startup. Strings are marshalled as
    ''' ANSI, so path characters outside the system code page are replaced. Each entry point returns
    ''' a Short.
    ''' </summary>
    <DllImport("sc_ocr.dll", EntryPoint:="Init", CharSet:=System.Runtime.InteropServices.CharSet.Ansi)>
    Public Shared Function Init(ByVal strPDFPath As String, ByVal strLanguage As String) As Short
    End Function

    <DllImport("sc_ocr.dll", EntryPoint:="AddPage", CharSet:=System.Runtime.InteropServices.CharSet.Ansi)>
    Public Shared Function AddPage(ByVal strPagePath As String, ByVal iResolution As Short, ByVal iColormode As Short) As Short
    End Function

    <DllImport("sc_ocr.dll", EntryPoint:="Commit", CharSet:=System.Runtime.InteropServices.CharSet.Ansi)>
    Public Shared Function Commit() As Short
    End Function


    ''' <summary>
    ''' Sends the text to an attached debugger or debug viewer; with neither present, nothing
    ''' visible happens.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="OutputDebugString")> _
    Public Shared Sub OutputDebugString(ByVal lpOutputString As String)
    End Sub

#Region "API-Definitions for GetShortPathName (compatible also for network drives with name len >13"
    'Parameter	    Bedeutung
    'longPath	    Quelle aus der der die Kurzform generiert wird
    'ShortPath	    Kurzform wird aufgenommen
    'buffer_size    größe von ShortPath

    <DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Public Shared Function GetShortPathName(ByVal longPath As String, _
                 <MarshalAs(UnmanagedType.LPTStr)> _
                 ByVal ShortPath As StringBuilder, _
                 <MarshalAs(UnmanagedType.U4)> _
                 ByVal bufferSize As Integer) As Integer
    End Function

    ''' <summary>
    ''' Declare Auto resolves to the wide-character SendMessage on current Windows. The IntPtr
    ''' wParam and lParam keep the call correct in both 32-bit and 64-bit processes. The call blocks
    ''' until the target window's thread has handled the message.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

#End Region

End Class
