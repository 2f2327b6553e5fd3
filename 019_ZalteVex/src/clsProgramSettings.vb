' Holds the program's user settings and persists them as XML in a ZalteVex folder under APPDATA.
' The constructor fills defaults, sets the storage folder, and on first run creates that folder
' and writes the defaults to it. Load reads the XML into a fresh instance and copies it over the
' current one with CloneFrom, so fields missing from the file keep their defaults. Save overwrites
' the whole file.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Public Class clsProgramSettings

   Private m_iRotation As Integer
   Private m_iDPI As Integer

   Private m_iColormode As Integer
   Private m_iButton1Colormode As Integer
   Private m_iButton2Colormode As Integer
   Private m_iButton3Colormode As Integer
   Private m_iTimeoutPreview As Integer
   Private m_iTimeoutSizeSelection As Integer
   Private m_iShowFileExplorerAfterSave As Integer

   Private m_strLanguage As String
   Private m_iAutoCrop As Integer

   Private m_strTargetFolder As String
   ''' <summary>
   ''' Folder that holds the XML file. It has no public property, so XmlSerializer neither writes
   ''' nor reads it, and it always comes from the constructor.
   ''' </summary>
   Private m_strSettingsFilePath As String

   Property ShowFileExplorerAfterSave() As Integer
      Get
         Return m_iShowFileExplorerAfterSave
      End Get
      Set(ByVal value As Integer)
         m_iShowFileExplorerAfterSave = value
      End Set
   End Property

   Property TimeoutPreview() As Integer
      Get
         Return m_iTimeoutPreview
      End Get
      Set(ByVal value As Integer)
         m_iTimeoutPreview = value
      End Set
   End Property

   Property TimeoutSizeSelection() As Integer
      Get
         Return m_iTimeoutSizeSelection
      End Get
      Set(ByVal value As Integer)
         m_iTimeoutSizeSelection = value
      End Set
   End Property

   Property Colormode() As Integer
      Get
         Return m_iColormode
      End Get
      Set(ByVal value As Integer)
         m_iColormode = value
      End Set
   End Property

   Property TargetFolder() As String
      Get
         Return m_strTargetFolder
      End Get
      Set(ByVal value As String)
         m_strTargetFolder = value
      End Set
   End Property

   Property Rotation() As Integer
      Get
         Return m_iRotation
      End Get
      Set(ByVal value As Integer)
         m_iRotation = value
      End Set
   End Property

   Property DPI() As Integer
      Get
         Return m_iDPI
      End Get
      Set(ByVal value As Integer)
         m_iDPI = value
      End Set
   End Property

   Property Button1Colormode() As Integer
      Get
         Return m_iButton1Colormode
      End Get
      Set(ByVal value As Integer)
         m_iButton1Colormode = value
      End Set
   End Property

   Property Button2Colormode() As Integer
      Get
         Return m_iButton2Colormode
      End Get
      Set(ByVal value As Integer)
         m_iButton2Colormode = value
      End Set
   End Property

   Property Button3Colormode() As Integer
      Get
         Return m_iButton3Colormode
      End Get
      Set(ByVal value As Integer)
         m_iButton3Colormode = value
      End Set
   End Property

   Property AutoCrop() As Integer
      Get
         Return m_iAutoCrop
      End Get
      Set(ByVal value As Integer)
         m_iAutoCrop = value
      End Set
   End Property

   Property Language() As String
      Get
         Return m_strLanguage
      End Get
      Set(ByVal value As String)
         m_strLanguage = value
      End Set
   End Property

   ''' <summary>
   ''' XmlSerializer also runs this constructor while deserializing in Load, so these values are the
   ''' fallback for any element missing from the file.
   ''' </summary>
   Public Sub New()
      m_iAutoCrop = 1
      m_iButton1Colormode = 1
      m_iButton2Colormode = 1
      m_iButton3Colormode = 1
      m_iColormode = 1
      m_iTimeoutPreview = 5
      m_iTimeoutSizeSelection = 5
      m_iShowFileExplorerAfterSave = 0
      Dim iError As Exception

      Dim aCultureName As String = System.Threading.Thread.CurrentThread.CurrentCulture.Name

      ' Only an exact "de-DE" match selects German. For example, "de-AT" or "de-CH" falls to
      ' English.
      If aCultureName = "de-DE" Then
         m_strLanguage = "german"
      Else
         m_strLanguage = "english"
      End If

      m_iDPI = 300
      m_iRotation = 0

      m_strTargetFolder = My.Computer.FileSystem.SpecialDirectories.Desktop
      ' A missing APPDATA variable yields Nothing, and the concatenation then gives just
      ' "\ZalteVex".
      m_strSettingsFilePath = Environment.GetEnvironmentVariable("APPDATA") + "\ZalteVex"
      ' The defaults are saved only when the folder did not exist beforehand. If the folder exists
      ' but the XML file does not, nothing is written until Save is called elsewhere.
      If Directory.Exists(m_strSettingsFilePath) = False Then
         Try
            Directory.CreateDirectory(m_strSettingsFilePath)
         Catch iError
            MsgBox("Can't create settings file path: " & m_strSettingsFilePath & vbNewLine & iError.Message)
         End Try
         ' This is checked again because a failed CreateDirectory only shows a message. Calling
         ' Save without the folder would throw from the StreamWriter.
         If Directory.Exists(m_strSettingsFilePath) Then
            Save()
         End If
      End If
   End Sub

#Region "Public methods"

   ''' <summary>
   ''' Does nothing if the file is absent. Parse and deserialization errors are not caught and reach
   ''' the caller, with the current values left unchanged.
   ''' </summary>
   Public Sub Load()

      If File.Exists(m_strSettingsFilePath + "\ZalteVexProgramSettings.xml") Then
         ' File for settings exists, load data
         Using StreamReader As New StreamReader(m_strSettingsFilePath + "\ZalteVexProgramSettings.xml")
            Dim tmpObject As New clsProgramSettings

            ' Create xml serializer for Settings class 
            Dim XmlObj As New XmlSerializer(Me.GetType)

            ' Read the xml file without DTDs or external entities
            Dim XmlSettings As New XmlReaderSettings
            ' A file containing a DTD makes the reader throw instead of expanding it, and with no
            ' resolver, external resources are not fetched.
            XmlSettings.DtdProcessing = DtdProcessing.Prohibit
            XmlSettings.XmlResolver = Nothing

            ' Load data from xml file
            tmpObject = CType(XmlObj.Deserialize(XmlReader.Create(StreamReader, XmlSettings)), clsProgramSettings)

            ' Copying field by field keeps this instance's identity, so references held elsewhere
            ' see the loaded values.
            CloneFrom(tmpObject)

            ' Close the StreamReader 
            StreamReader.Close()

            ' Set references to nothing... 
            XmlObj = Nothing
            tmpObject = Nothing
         End Using
      End If
   End Sub

   ''' <summary>
   ''' Serializes only the public read/write properties. Append is False, so the file is replaced
   ''' rather than extended. Errors such as a missing folder are not caught.
   ''' </summary>
   Public Sub Save()

      ' Try to save data to disk
      Using StreamWriter As New StreamWriter(m_strSettingsFilePath + "\ZalteVexProgramSettings.xml", False)

         ' Create xml serializer for Settings class 
         Dim XmlObj As New XmlSerializer(Me.GetType)

         ' Save class to xml file 
         XmlObj.Serialize(StreamWriter, Me)

         ' Flush StreamWriter object to disk 
         StreamWriter.Flush()

         ' Close the StreamWriter
         StreamWriter.Close()
      End Using

   End Sub

   ''' <summary>
   ''' Copies each of the thirteen fields, including the settings path, which in the Load case comes
   ''' from the temporary object's own constructor.
   ''' </summary>
   Public Sub CloneFrom(ByRef aObject As clsProgramSettings)

      m_iAutoCrop = aObject.m_iAutoCrop
      m_iButton1Colormode = aObject.m_iButton1Colormode
      m_iButton2Colormode = aObject.m_iButton2Colormode
      m_iButton3Colormode = aObject.m_iButton3Colormode
      m_iDPI = aObject.m_iDPI
      m_iRotation = aObject.m_iRotation
      m_strTargetFolder = aObject.m_strTargetFolder
      m_strSettingsFilePath = aObject.m_strSettingsFilePath
      m_iColormode = aObject.m_iColormode
      m_iTimeoutPreview = aObject.m_iTimeoutPreview
      m_iTimeoutSizeSelection = aObject.m_iTimeoutSizeSelection
      m_iShowFileExplorerAfterSave = aObject.m_iShowFileExplorerAfterSave
      m_strLanguage = aObject.m_strLanguage
   End Sub

#End Region

End Class
