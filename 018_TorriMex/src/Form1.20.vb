' Defines small helper types used around the main form: a timestamped window-message record, a
' camera orientation code, image metadata with a barcode result, and a WINDOWPOS layout.
' ExplorerURLs holds three URLs and persists them to an XML file with XmlSerializer. Load
' deserializes into a temporary object and copies its fields into the current instance.
' ComboBoxObject is a list item that shows its Text. Win32Api reads the screen DPI through GDI+.
Imports TorriMex.HelperFunctions
Imports System.IO
Imports System.Xml.Serialization
Imports log4net
Imports LandatorSphereUSB
Imports AxSC_MVCAM1Lib._DSC_MVCam1Events_ConnectionStatusChangedEvent
Imports System.Drawing.Imaging

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Class WindowMessageFilter
        Public iMsgID As Integer
        Public tTimestamp As DateTime

        Public Sub New(aMsgID As Integer)
            iMsgID = aMsgID
            ' The time is taken once, at construction, so it records when the message was captured
            ' and not when it is later read.
            tTimestamp = DateTime.Now
        End Sub
    End Class

    Public Enum CamOrientation As Integer
        CamOrientationLeft = 0
        CamOrientationNormal = 1
        CamOrientationRight = 2
        CamOrientationNotSupported = 3
        ''' <summary>
        ''' Unknown is -1, outside the 0 to 3 range of real codes, so it can never be mistaken for a
        ''' valid orientation.
        ''' </summary>
        CamOrientationUnknown = -1
    End Enum

    Private Structure NotifyOnMemoryData
        Public Colormode As Integer
        Public DPI As Integer
        Public Width As Integer
        Public Height As Integer
        Public BitPerPixel As Integer
        Public strBarcodeResult As String
    End Structure

    ''' <summary>
    ''' The fields follow the order of the Win32 WINDOWPOS structure, so reordering them would break
    ''' any code that reads this layout from a window message.
    ''' </summary>
    Public Structure WINDOWPOS
        Public hwnd As IntPtr
        Public hwndInsertAfter As IntPtr
        Public x As Integer
        Public y As Integer
        Public cx As Integer
        Public cy As Integer
        Public flags As Integer
    End Structure

End Class

Public Class ExplorerURLs
    Public FirstStartURL As String
    Public SecondaryURL As String
    Public HelpURL As String

    Public Sub New(strFirstStart As String, strSecondaryURL As String, strHelp As String)
        FirstStartURL = strFirstStart
        SecondaryURL = strSecondaryURL
        HelpURL = strHelp
    End Sub

    Public Sub New()
        ' Empty strings keep every URL non-Nothing before Load runs.
        Me.New("", "", "")
    End Sub

    Public Function Save(strFilename As String) As Boolean
        Dim writer As New XmlSerializer(Me.GetType())
        Using file As TextWriter = New StreamWriter(strFilename)
            writer.Serialize(file, Me)
        End Using
        ' This always returns True, because file or serializer errors surface as exceptions rather
        ' than as False.
        Return True
    End Function

    Public Sub CloneFrom(ByRef aObject As ExplorerURLs)
        Me.FirstStartURL = aObject.FirstStartURL
        Me.SecondaryURL = aObject.SecondaryURL
        Me.HelpURL = aObject.HelpURL
    End Sub

    Public Function Load(strFilename As String) As Boolean
        Dim reader As New XmlSerializer(Me.GetType())
        Using file As TextReader = New StreamReader(strFilename)
            ' Deserialize builds a separate object, and CloneFrom copies its three URLs into Me so
            ' existing references see the loaded values.
            Dim objMySettings As ExplorerURLs = CType(reader.Deserialize(file), ExplorerURLs)
            CloneFrom(objMySettings)
        End Using
        Return True
    End Function
End Class

Public Structure ComboBoxObject
    Public Text As String
    Public Tag As Object
    Public ToolTipText As String
    Public Name As String
    Public Enabled As Boolean

    Public Overrides Function ToString() As String
        ' List controls display ToString, so Text is the visible label.
        Return Me.Text
    End Function
End Structure

Public Module Win32Api

    ''' <summary>
    ''' Logical pixels per inch of the screen, read through GDI+ (the user32/gdi32 calls GetDC and
    ''' GetDeviceCaps do not exist under Mono). Only positive values count as success.
    ''' </summary>
    Public Function GetScreenResolution(ByRef x As Integer, ByRef y As Integer) As Boolean
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            x = CInt(g.DpiX)
            y = CInt(g.DpiY)
        End Using
        ' On a 96 dpi screen, x and y become 96 and the result is True.
        Return x > 0 AndAlso y > 0
    End Function
End Module
