''' <summary>
''' Holds a flat set of option values: the two language settings and three compression settings as
''' strings, everything else as Integer. Each value sits behind a property whose getter and setter
''' only read and write one private field. The constructor calls Init, which sets every string to
''' empty and every integer to Integer.MinValue rather than zero. No setter validates or converts,
''' and no member loads, saves or copies the values, so callers fill and read the properties
''' directly. The nested enum eMailAttachmentFormat names four values for MailAttachmentFileFormat,
''' which itself stays an Integer.
''' </summary>
Public Class clsOptions
    ''' <summary>
    ''' This field and the three compression fields are the only strings and start as empty rather
    ''' than Nothing; all integer fields start at Integer.MinValue (see Init).
    ''' </summary>
    Private m_strApplicationLanguage As String
    Private m_strOCRLanguage As String
    Private m_iPowerFrequency As Integer
    Private m_iTimeScanInterval As Integer
    Private m_iAutoSnapshotDelay As Integer
    Private m_iAlwaysA4 As Integer
    Private m_iScanSound As Integer
    Private m_iAutoWhiteBalance As Integer
    Private m_iMoveToTrashboxOnExport As Integer
    Private m_iMoveToTrashboxOnMail As Integer
    Private m_iMoveToTrashboxOnTwain As Integer
    Private m_strColorCompression As String
    Private m_strGreyscaleCompression As String
    Private m_strBlackWhiteCompression As String

    Private m_iBorderRemovalDefault As Integer
    Private m_iPostProcessingGammaDefault As Integer
    Private m_iPostProcessingSaturationDefault As Integer
    Private m_iAutoExportDelay As Integer
    ''' <summary>
    ''' Property MailAttachmentFileFormat reads and writes this field; the underscore in the field
    ''' name is missing from the property name, so search for both spellings when tracing it.
    ''' </summary>
    Private m_iMailAttachment_FileFormat As Integer
    Private m_iBrightnessBoost As Integer
    Private m_iSinglePageDocuments As Integer
    Private m_iExpertMode As Integer
    Private m_iOptimizedWhite As Integer
    Private m_iTwainMultiDocumentSupport As Integer
    Private m_iEnableScanButtonDuringAutoscan As Integer
    ''' <summary>
    ''' The three TransferLimit fields and the two SessionTime fields are stored independently;
    ''' nothing here ties an Enabled value to its limit or checks that a limit is positive.
    ''' </summary>
    Private m_iAutistaTwainTransferLimitEnabled As Integer
    Private m_iAutistaTwainTransferLimitWarnMessageEnabled As Integer
    Private m_iAutistaTwainTransferLimitValue As Integer
    Private m_iAutistaTwainSessionTimeEnabled As Integer
    Private m_iAutistaTwainSessionTimeLimitSeconds As Integer
    Private m_iTwainParameterPriority As Integer
    Private m_iAmbientOption As Integer
    ''' <summary>
    ''' This field is separate from clsSceyeDataObject.AmbientOption. Nothing in this class
    ''' copies one into the other.
    ''' </summary>
    Public Property AmbientOption() As Integer
        Set(ByVal value As Integer)
            m_iAmbientOption = value
        End Set
        Get
            Return m_iAmbientOption
        End Get
    End Property
    ''' <summary>
    ''' Like every setter in this class, this one stores the value unchanged, so any range or
    ''' meaning of the number is left to the code that reads it.
    ''' </summary>
    Public Property TwainParameterPriority() As Integer
        Set(ByVal value As Integer)
            m_iTwainParameterPriority = value
        End Set
        Get
            Return m_iTwainParameterPriority
        End Get
    End Property

    Public Property AutistaTwainSessionTimeEnabled() As Integer
        Set(ByVal value As Integer)
            m_iAutistaTwainSessionTimeEnabled = value
        End Set
        Get
            Return m_iAutistaTwainSessionTimeEnabled
        End Get
    End Property
    ''' <summary>
    ''' The name gives the unit as seconds; the field holds whatever Integer the caller stores, and
    ''' Integer.MinValue until then.
    ''' </summary>
    Public Property AutistaTwainSessionTimeLimitSeconds() As Integer
        Set(ByVal value As Integer)
            m_iAutistaTwainSessionTimeLimitSeconds = value
        End Set
        Get
            Return m_iAutistaTwainSessionTimeLimitSeconds
        End Get
    End Property

    Public Property AutistaTwainTransferLimitEnabled() As Integer
        Set(ByVal value As Integer)
            m_iAutistaTwainTransferLimitEnabled = value
        End Set
        Get
            Return m_iAutistaTwainTransferLimitEnabled
        End Get
    End Property
    Public Property AutistaTwainTransferLimitValue() As Integer
        Set(ByVal value As Integer)
            m_iAutistaTwainTransferLimitValue = value
        End Set
        Get
            Return m_iAutistaTwainTransferLimitValue
        End Get
    End Property
    Public Property AutistaTwainTransferLimitWarnMessageEnabled() As Integer
        Set(ByVal value As Integer)
            m_iAutistaTwainTransferLimitWarnMessageEnabled = value
        End Set
        Get
            Return m_iAutistaTwainTransferLimitWarnMessageEnabled
        End Get
    End Property

    Public Property EnableScanButtonDuringAutoscan() As Integer
        Set(ByVal value As Integer)
            m_iEnableScanButtonDuringAutoscan = value
        End Set
        Get
            Return m_iEnableScanButtonDuringAutoscan
        End Get
    End Property
    Public Property TwainMultiDocumentSupport() As Integer
        Set(ByVal value As Integer)
            m_iTwainMultiDocumentSupport = value
        End Set
        Get
            Return m_iTwainMultiDocumentSupport
        End Get
    End Property
    Public Property OptimizedWhite As Integer
        Set(ByVal value As Integer)
            m_iOptimizedWhite = value
        End Set
        Get
            Return m_iOptimizedWhite
        End Get
    End Property

    Public Property ExpertMode As Integer
        Set(ByVal value As Integer)
            m_iExpertMode = value
        End Set
        Get
            Return m_iExpertMode
        End Get
    End Property

    Public Property SinglePageDocuments As Integer
        Set(ByVal value As Integer)
            m_iSinglePageDocuments = value
        End Set
        Get
            Return m_iSinglePageDocuments
        End Get
    End Property

    Public Property BrightnessBoost As Integer
        Set(ByVal value As Integer)
            m_iBrightnessBoost = value
        End Set
        Get
            Return m_iBrightnessBoost
        End Get
    End Property

    ''' <summary>
    ''' Stored as Integer, not as eMailAttachmentFormat, so callers cast. A stored 2 maps to
    ''' zip_pdf, but the Init default Integer.MinValue matches no member, so check it before
    ''' casting.
    ''' </summary>
    Public Property MailAttachmentFileFormat As Integer
        Set(ByVal value As Integer)
            m_iMailAttachment_FileFormat = value
        End Set
        Get
            Return m_iMailAttachment_FileFormat
        End Get
    End Property

    Public Property AutoExportDelay As Integer
        Set(ByVal value As Integer)
            m_iAutoExportDelay = value
        End Set
        Get
            Return m_iAutoExportDelay
        End Get
    End Property

    Public Property BorderRemovalDefault As Integer
        Set(ByVal value As Integer)
            m_iBorderRemovalDefault = value
        End Set
        Get
            Return m_iBorderRemovalDefault
        End Get
    End Property
    Public Property PostProcessingGammaDefault As Integer
        Set(ByVal value As Integer)
            m_iPostProcessingGammaDefault = value
        End Set
        Get
            Return m_iPostProcessingGammaDefault
        End Get
    End Property
    Public Property PostProcessingSaturationDefault As Integer
        Set(ByVal value As Integer)
            m_iPostProcessingSaturationDefault = value
        End Set
        Get
            Return m_iPostProcessingSaturationDefault
        End Get
    End Property

    ''' <summary>
    ''' Empty after construction; the setter accepts any string unchanged, so it imposes no
    ''' language-code format.
    ''' </summary>
    Public Property ApplicationLanguage As String
        Set(ByVal value As String)
            m_strApplicationLanguage = value
        End Set
        Get
            Return m_strApplicationLanguage
        End Get
    End Property

    Public Property OCRLanguage As String
        Set(ByVal value As String)
            m_strOCRLanguage = value
        End Set
        Get
            Return m_strOCRLanguage
        End Get
    End Property

    Public Property PowerFrequency As Integer
        Set(ByVal value As Integer)
            m_iPowerFrequency = value
        End Set
        Get
            Return m_iPowerFrequency
        End Get
    End Property

    Public Property TimeScanInterval As Integer
        Set(ByVal value As Integer)
            m_iTimeScanInterval = value
        End Set
        Get
            Return m_iTimeScanInterval
        End Get
    End Property

    Public Property AutoSnapshotDelay As Integer
        Set(ByVal value As Integer)
            m_iAutoSnapshotDelay = value
        End Set
        Get
            Return m_iAutoSnapshotDelay
        End Get
    End Property

    Public Property AlwaysA4 As Integer
        Set(ByVal value As Integer)
            m_iAlwaysA4 = value
        End Set
        Get
            Return m_iAlwaysA4
        End Get
    End Property

    Public Property ScanSound As Integer
        Set(ByVal value As Integer)
            m_iScanSound = value
        End Set
        Get
            Return m_iScanSound
        End Get
    End Property

    Public Property AutoWhiteBalance As Integer
        Set(ByVal value As Integer)
            m_iAutoWhiteBalance = value
        End Set
        Get
            Return m_iAutoWhiteBalance
        End Get
    End Property

    Public Property MoveToTrashboxOnExport As Integer
        Set(ByVal value As Integer)
            m_iMoveToTrashboxOnExport = value
        End Set
        Get
            Return m_iMoveToTrashboxOnExport
        End Get
    End Property
    Public Property MoveToTrashboxOnMail As Integer
        Set(ByVal value As Integer)
            m_iMoveToTrashboxOnMail = value
        End Set
        Get
            Return m_iMoveToTrashboxOnMail
        End Get
    End Property
    Public Property MoveToTrashboxOnTwain As Integer
        Set(ByVal value As Integer)
            m_iMoveToTrashboxOnTwain = value
        End Set
        Get
            Return m_iMoveToTrashboxOnTwain
        End Get
    End Property

    ''' <summary>
    ''' The three compression settings are separate strings, one per color mode in the property
    ''' names; each starts empty and is stored without checking against any list of allowed values.
    ''' </summary>
    Public Property ColorCompression As String
        Set(ByVal value As String)
            m_strColorCompression = value
        End Set
        Get
            Return m_strColorCompression
        End Get
    End Property

    Public Property GreyscaleCompression As String
        Set(ByVal value As String)
            m_strGreyscaleCompression = value
        End Set
        Get
            Return m_strGreyscaleCompression
        End Get
    End Property

    Public Property BlackWhiteCompression As String
        Set(ByVal value As String)
            m_strBlackWhiteCompression = value
        End Set
        Get
            Return m_strBlackWhiteCompression
        End Get
    End Property
    ''' <summary>
    ''' Runs Init so a fresh instance already holds the defaults before any property is set.
    ''' </summary>
    Public Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Every string becomes empty and every integer becomes Integer.MinValue, not 0. Because 0 is a
    ''' plausible setting, MinValue lets a reader tell a value that was never assigned from an
    ''' explicit 0, as long as no caller stores Integer.MinValue on purpose. A field added to the
    ''' class needs a line here, or it starts at 0, or Nothing for a string.
    ''' </summary>
    Private Sub Init()
        m_strApplicationLanguage = ""
        m_strOCRLanguage = ""
        m_iPowerFrequency = Integer.MinValue
        m_iTimeScanInterval = Integer.MinValue
        m_iAutoSnapshotDelay = Integer.MinValue
        m_iAlwaysA4 = Integer.MinValue
        m_iScanSound = Integer.MinValue
        m_iAutoWhiteBalance = Integer.MinValue
        m_iMoveToTrashboxOnExport = Integer.MinValue
        m_iMoveToTrashboxOnMail = Integer.MinValue
        m_iMoveToTrashboxOnTwain = Integer.MinValue
        m_strColorCompression = ""
        m_strGreyscaleCompression = ""
        m_strBlackWhiteCompression = ""
        m_iBorderRemovalDefault = Integer.MinValue
        m_iPostProcessingGammaDefault = Integer.MinValue
        m_iPostProcessingSaturationDefault = Integer.MinValue
        m_iAutoExportDelay = Integer.MinValue
        m_iMailAttachment_FileFormat = Integer.MinValue
        m_iBrightnessBoost = Integer.MinValue
        m_iSinglePageDocuments = Integer.MinValue
        m_iExpertMode = Integer.MinValue
        m_iOptimizedWhite = Integer.MinValue
        m_iTwainMultiDocumentSupport = Integer.MinValue
        m_iEnableScanButtonDuringAutoscan = Integer.MinValue
        m_iAutistaTwainTransferLimitEnabled = Integer.MinValue
        m_iAutistaTwainTransferLimitWarnMessageEnabled = Integer.MinValue
        m_iAutistaTwainTransferLimitValue = Integer.MinValue
        m_iAutistaTwainSessionTimeEnabled = Integer.MinValue
        m_iAutistaTwainSessionTimeLimitSeconds = Integer.MinValue
        m_iTwainParameterPriority = Integer.MinValue
        ' This starts at Integer.MinValue, while clsSceyeDataObject.AmbientOption starts at 0, so
        ' the two already differ before either is set.
        m_iAmbientOption = Integer.MinValue
    End Sub

    ''' <summary>Values of MailAttachmentFileFormat (setting of the same name).</summary>
    Public Enum eMailAttachmentFormat
        ''' <summary>
        ''' The numbers are written out, so reordering the members keeps their stored values; only 0
        ''' to 3 have names, and any other Integer in the property matches none.
        ''' </summary>
        pdf = 0
        tif = 1
        zip_pdf = 2
        zip_tif = 3
    End Enum

End Class
