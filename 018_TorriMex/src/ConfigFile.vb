''' <summary>
''' Holds one scanning profile's settings as public read/write properties backed by private fields,
''' and saves or loads them as XML through XmlSerializer. Save writes this instance to a file. Load
''' reads the file into a fresh instance and copies every property onto this one through CloneFrom,
''' so any code holding this object sees the loaded values. The constructor supplies defaults for
''' path, profile name and file name. Because the serializer builds its instance through that same
''' constructor, those defaults also fill elements missing from a loaded file; other settings
''' default to 0.
''' </summary>
Public Class ConfigFile

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor to create the instance it deserializes
    ''' into.
    ''' </summary>
    Sub New()
        MyBase.New()
        ' The default scan folder is the current user's Documents folder.
        Me.m_strPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Me.m_strProfileName = "Default"
        Me.m_strFilename = "Filename"
    End Sub
    ''' <summary>
    ''' Copies all 23 settings from other onto this instance; the strings are shared, which is
    ''' harmless since strings are immutable. A property added to the class must also be added here,
    ''' or Load will silently drop its value.
    ''' </summary>
    Public Sub CloneFrom(ByVal other As ConfigFile)
        Me.AutoBrightness = other.AutoBrightness
        Me.AutoCut = other.AutoCut
        Me.AutoExport = other.AutoExport
        Me.AutoGroup = other.AutoGroup
        Me.Autoscan = other.Autoscan
        Me.AutoWhiteBalance = other.AutoWhiteBalance
        Me.Color = other.Color
        Me.DPI = other.DPI
        Me.Filter = other.Filter
        Me.Language = other.Language
        Me.Laser = other.Laser
        Me.Light = other.Light
        Me.PageFormat = other.PageFormat
        Me.Path = other.Path
        Me.ProfileName = other.ProfileName
        Me.Sound = other.Sound
        Me.TimeDelayCloseBuffer = other.TimeDelayCloseBuffer
        Me.TimeDelaySnapshot = other.TimeDelaySnapshot
        Me.Viewer = other.Viewer
        Me.Contrast = other.Contrast
        Me.Brightness = other.Brightness
        Me.Filename = other.Filename
        Me.ShowPreview = other.ShowPreview
    End Sub

    ''' <summary>
    ''' Returns 0 on success and -1 when the file is missing or cannot be read. In both failure
    ''' cases it shows a modal message box and leaves this instance unchanged.
    ''' </summary>
    Public Function Load(ByVal strFilename As String) As Integer
        Dim iRet As Integer = -1

        If (System.IO.File.Exists(strFilename) = True) Then
            Try
                Using oStreamReader As New System.IO.StreamReader(strFilename)
                ' A temporary instance is deserialized and then copied, because XmlSerializer
                ' creates its own object and cannot fill an existing one.
                Dim oConfig As New ConfigFile
                Dim oSerializer As New System.Xml.Serialization.XmlSerializer(oConfig.GetType)
                oConfig = CType(oSerializer.Deserialize(oStreamReader), ConfigFile)

                Me.CloneFrom(oConfig)

                oStreamReader.Close()
                oStreamReader.Dispose()
                oConfig = Nothing
                iRet = 0
                End Using
            Catch ex As Exception
                ' Any failure, including malformed XML or an IO error, is reported here and not
                ' rethrown.
                MsgBox("Error reading config file." + vbCrLf + strFilename + vbCrLf + ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error")
            End Try
        Else
            MsgBox("Configuration file not found." + vbCrLf + strFilename, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error")
        End If

        Return iRet
    End Function
    ''' <summary>
    ''' Overwrites any existing file and returns 0 once it completes. Unlike Load it catches
    ''' nothing, so IO and serialization errors reach the caller.
    ''' </summary>
    Public Function Save(ByVal strFilename As String) As Integer
        Using oStreamWriter As New System.IO.StreamWriter(strFilename, False)
        ' Only public read/write properties are written, each as an element named after its
        ' property. Renaming a property means files saved earlier no longer supply that value on
        ' Load.
        Dim oSerializer As New System.Xml.Serialization.XmlSerializer(Me.GetType)
        oSerializer.Serialize(oStreamWriter, Me)
        oStreamWriter.Flush()
        oStreamWriter.Close()
        End Using
        Return 0
    End Function

    ''' <summary>Path For Storing Scans</summary>
    Property Path() As String
        Get
            Return (Me.m_strPath)
        End Get
        Set(value As String)
            Me.m_strPath = value
        End Set
    End Property
    ''' <summary>Name Of This Profile</summary>
    Property ProfileName() As String
        Get
            Return (Me.m_strProfileName)
        End Get
        Set(value As String)
            Me.m_strProfileName = value
        End Set
    End Property
    ''' <summary>
    ''' The integer settings carry no range checks; whatever value is assigned is stored and saved.
    ''' </summary>
    Property Autoscan() As Integer
        Get
            Return (Me.m_iAutoScan)
        End Get
        Set(value As Integer)
            Me.m_iAutoScan = value
        End Set
    End Property
    Property AutoGroup() As Integer
        Get
            Return (Me.m_iAutoGroup)
        End Get
        Set(value As Integer)
            Me.m_iAutoGroup = value
        End Set
    End Property
    ''' <summary>0 - NO 1 - YES</summary>
    Property AutoExport() As Integer
        Get
            Return (Me.m_iAutoExport)
        End Get
        Set(value As Integer)
            Me.m_iAutoExport = value
        End Set
    End Property
    ''' <summary>0 - NO, 1 - YES</summary>
    Property AutoCut() As Integer
        Get
            Return (Me.m_iAutoCut)
        End Get
        Set(value As Integer)
            Me.m_iAutoCut = value
        End Set
    End Property
    Property PageFormat() As Integer
        Get
            Return (Me.m_iPageFormat)
        End Get
        Set(value As Integer)
            Me.m_iPageFormat = value
        End Set
    End Property
    Property TimeDelaySnapshot() As Integer
        Get
            Return (Me.m_iTimeDelaySnapshot)
        End Get
        Set(value As Integer)
            Me.m_iTimeDelaySnapshot = value
        End Set
    End Property
    Property TimeDelayCloseBuffer() As Integer
        Get
            Return (Me.m_iTimeDelayCloseBuffer)
        End Get
        Set(value As Integer)
            Me.m_iTimeDelayCloseBuffer = value
        End Set
    End Property
    Property DPI() As Integer
        Get
            Return (Me.m_iDPI)
        End Get
        Set(value As Integer)
            Me.m_iDPI = value
        End Set
    End Property
    ''' <summary>English (0) 中文 (1)</summary>
    Property Language() As Integer
        Get
            Return (Me.m_iLanguage)
        End Get
        Set(value As Integer)
            Me.m_iLanguage = value
        End Set
    End Property
    Property Laser() As Integer
        Get
            Return (Me.m_iLaser)
        End Get
        Set(value As Integer)
            Me.m_iLaser = value
        End Set
    End Property
    Property Color() As Integer
        Get
            Return (Me.m_iColor)
        End Get
        Set(value As Integer)
            Me.m_iColor = value
        End Set
    End Property
    Property Light() As Integer
        Get
            Return (Me.m_iLight)
        End Get
        Set(value As Integer)
            Me.m_iLight = value
        End Set
    End Property
    Property Sound() As Integer
        Get
            Return (Me.m_iSound)
        End Get
        Set(value As Integer)
            Me.m_iSound = value
        End Set
    End Property
    Property Viewer() As Integer
        Get
            Return (Me.m_iViewer)
        End Get
        Set(value As Integer)
            Me.m_iViewer = value
        End Set
    End Property
    Property Filter() As Integer
        Get
            Return (Me.m_iFilter)
        End Get
        Set(value As Integer)
            Me.m_iFilter = value
        End Set
    End Property
    Property AutoWhiteBalance() As Integer
        Get
            Return (Me.m_iAutoWhiteBalance)
        End Get
        Set(value As Integer)
            Me.m_iAutoWhiteBalance = value
        End Set
    End Property
    Property AutoBrightness() As Integer
        Get
            Return (Me.m_iAutoBrightness)
        End Get
        Set(value As Integer)
            Me.m_iAutoBrightness = value
        End Set
    End Property
    Property Contrast() As Integer
        Get
            Return (Me.m_iContrast)
        End Get
        Set(value As Integer)
            Me.m_iContrast = value
        End Set
    End Property
    Property Brightness() As Integer
        Get
            Return (Me.m_iBrightness)
        End Get
        Set(value As Integer)
            Me.m_iBrightness = value
        End Set
    End Property
    Property Filename() As String
        Get
            Return (Me.m_strFilename)
        End Get
        Set(value As String)
            Me.m_strFilename = value
        End Set
    End Property
    Property ShowPreview() As Integer
        Get
            Return (Me.m_iShowPreview)
        End Get
        Set(value As Integer)
            Me.m_iShowPreview = value
        End Set
    End Property

    ''' <summary>
    ''' The backing fields are private, so XmlSerializer reaches them only through the properties
    ''' above.
    ''' </summary>
    Private m_strPath As String
    Private m_strProfileName As String
    Private m_iAutoScan As Integer
    Private m_iAutoGroup As Integer
    Private m_iAutoExport As Integer
    Private m_iAutoCut As Integer
    Private m_iPageFormat As Integer
    Private m_iTimeDelaySnapshot As Integer
    Private m_iTimeDelayCloseBuffer As Integer
    Private m_iDPI As Integer
    Private m_iLanguage As Integer
    Private m_iLaser As Integer
    Private m_iColor As Integer
    Private m_iLight As Integer
    Private m_iSound As Integer
    Private m_iViewer As Integer
    Private m_iFilter As Integer
    Private m_iAutoWhiteBalance As Integer
    Private m_iAutoBrightness As Integer
    Private m_iContrast As Integer
    Private m_iBrightness As Integer
    Private m_strFilename As String
    Private m_iShowPreview As Integer

End Class
