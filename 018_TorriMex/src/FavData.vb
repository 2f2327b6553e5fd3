''' <summary>
''' Holds the settings of one favourite save target: display name, target folder, group, icon path,
''' file type, compression, naming scheme and several integer settings. ListOfFavData writes and
''' reads lists of these with XmlSerializer, which uses the public read/write properties.
''' clsFavManager keeps each instance in a ListView item's Tag. The constructor runs Init, so every
''' string starts as "" and every number as 0. XmlSerializer also builds objects through this
''' constructor, so elements missing from a saved file keep those defaults instead of Nothing.
''' </summary>
<Serializable()>
Public Class FavData

#Region "Public Properties"

    Public Property VirtualSubFolders As Integer
        Get
            Return m_iVirtualSubFolders
        End Get
        Set(value As Integer)
            m_iVirtualSubFolders = value
        End Set
    End Property

    ''' <summary>
    ''' When empty, clsFavManager picks the list icon from FavGroup; otherwise this path also serves
    ''' as the ImageList key of a custom icon loaded from that file.
    ''' </summary>
    Public Property FavIconPath As String
        Get
            Return m_strFavIconPath
        End Get
        Set(value As String)
            m_strFavIconPath = value
        End Set
    End Property

    Public Property DeleteImportedFile As Integer
        Get
            Return m_iDeleteImportedFile
        End Get
        Set(value As Integer)
            m_iDeleteImportedFile = value
        End Set
    End Property

    ''' <summary>
    ''' clsFavManager.IncrementPersistentCounter hands out the current value, stores it plus one and
    ''' then saves the file, so the count survives restarts.
    ''' </summary>
    Public Property PersistentCounter As Integer
        Get
            Return m_iPersistentCounter
        End Get
        Set(value As Integer)
            m_iPersistentCounter = value
        End Set
    End Property

    Public Property FavPath As String
        Get
            Return m_strFavPath
        End Get
        Set(value As String)
            m_strFavPath = value
        End Set
    End Property

    Public Property CompressionType As Integer
        Get
            Return m_iCompressionType
        End Get
        Set(value As Integer)
            m_iCompressionType = value
        End Set
    End Property

    ''' <summary>
    ''' Compared with a caller-supplied string to find the favourite whose counter is incremented;
    ''' the default favourites get a new GUID string here.
    ''' </summary>
    Public Property InternalIdentifier As String
        Get
            Return m_strInternalIdentifier
        End Get
        Set(value As String)
            m_strInternalIdentifier = value
        End Set
    End Property

    ''' <summary>
    ''' "Group1" to "Group5" choose a coloured default icon when FavIconPath is empty; any other
    ''' value falls back to "group1.png".
    ''' </summary>
    Public Property FavGroup As String
        Get
            Return m_strFavGroup
        End Get
        Set(value As String)
            m_strFavGroup = value
        End Set
    End Property

    ''' <summary>
    ''' May contain vbCrLf, as in the default "Desktop" + vbCrLf + user name; the tooltip replaces
    ''' it with a space.
    ''' </summary>
    Public Property FavName() As String
        Get
            Return m_strFavName
        End Get
        Set(ByVal value As String)
            m_strFavName = value
        End Set
    End Property

    ''' <summary>
    ''' The default favourites store 0 and 1 here, which match FavTiff and FavPdf in E_FAVTYPE.
    ''' </summary>
    Public Property FavType() As Integer
        Get
            Return m_iFavType
        End Get
        Set(ByVal value As Integer)
            m_iFavType = value
        End Set
    End Property

    Public Property ShowSubFolderSelection() As Integer
        Get
            Return m_iShowSubFolderSelection
        End Get
        Set(ByVal value As Integer)
            m_iShowSubFolderSelection = value
        End Set
    End Property

    ''' <summary>
    ''' The default favourites store 7.
    ''' </summary>
    Public Property CompressionQuality() As Integer
        Get
            Return m_iCompressionQuality
        End Get
        Set(ByVal value As Integer)
            m_iCompressionQuality = value
        End Set
    End Property

    Public Property NamingScheme() As String
        Get
            Return m_strNamingScheme
        End Get
        Set(ByVal value As String)
            m_strNamingScheme = value
        End Set
    End Property

    Public Property CloseDocumentAfterSaving() As Integer
        Get
            Return m_iCloseDocumentAfterSaving
        End Get
        Set(ByVal value As Integer)
            m_iCloseDocumentAfterSaving = value
        End Set
    End Property

#End Region

#Region "Ctor"
    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Gives strings "" rather than Nothing, which clsFavManager relies on when it reads
    ''' FavIconPath.Length.
    ''' </summary>
    Private Sub Init()
        m_strFavName = ""
        m_iFavType = 0

        m_iShowSubFolderSelection = 0
        m_iCompressionQuality = 0
        m_strNamingScheme = ""
        m_iCloseDocumentAfterSaving = 0

        m_strFavGroup = ""
        m_strInternalIdentifier = ""
        m_iCompressionType = 0
        m_strFavPath = ""
        m_iPersistentCounter = 0
        m_iDeleteImportedFile = 0
        m_strFavIconPath = ""
        m_iVirtualSubFolders = 0
    End Sub
#End Region

#Region "ReadWrite"
#End Region

#Region "Private Members"
    Private m_strFavName As String
    Private m_iFavType As Integer

    Private m_iShowSubFolderSelection As Integer
    Private m_iCompressionQuality As Integer
    Private m_strNamingScheme As String
    Private m_iCloseDocumentAfterSaving As Integer

    Private m_strFavGroup As String

    Private m_strInternalIdentifier As String

    Private m_iCompressionType As Integer

    Private m_strFavPath As String

    Private m_iPersistentCounter As Integer

    Private m_iDeleteImportedFile As Integer

    Private m_strFavIconPath As String

    Private m_iVirtualSubFolders As Integer
#End Region

    ''' <summary>Export file type of a favourite; the values are those of MultiDok.ExportFormat.</summary>
    Public Enum E_FAVTYPE
        FavTiff = 0
        FavPdf = 1
        FavPdfPlus = 2
        FavJpg = 3
    End Enum

End Class
