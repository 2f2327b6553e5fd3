''' <summary>
''' Holds the settings for saving scanned images: output file type, compression text, file-naming
''' mode, target folder, OCR language and compression mode. ToString packs them into one
''' pipe-separated string of six fields, and FromString reads such a string back into the fields, so
''' the settings can be kept as a single text value. The parameterless constructor and the
''' six-argument constructor set every field directly. The string constructor relies only on
''' FromString, so fields that FromString leaves unset keep their type defaults.
''' </summary>
Public Class SaveOptions
    ''' <summary>
    ''' None is -1, not 0, so a field of this type that was never assigned holds Jpeg rather than
    ''' None.
    ''' </summary>
    Public Enum eFileType
        None = -1
        Jpeg = 0
        Tif = 1
        Pdf = 2
        PdfPlus = 3
    End Enum
    ''' <summary>
    ''' As with eFileType, None is -1, so the unassigned default value is Automatic.
    ''' </summary>
    Public Enum eFileNaming
        None = -1
        Automatic = 0
        Manual = 1
        Dialog = 2
        DialogWithAutoName = 3
    End Enum
    Public Enum eCompressionMode
        Jpeg = 0
        Lzw = 1
    End Enum

    Private m_eFileType As eFileType
    Private m_strCompression As String
    Private m_eFilenaming As eFileNaming
    Private m_strTargetFolder As String
    Private m_strOCRLanguage As String
    Private m_eCompressionMode As eCompressionMode

    ''' <summary>
    ''' The unset markers here are None for file type and naming, empty strings and Jpeg mode. The
    ''' string constructor does not set these when its input has no pipe.
    ''' </summary>
    Public Sub New()
        MyClass.New(eFileType.None, "", eFileNaming.None, "", "", eCompressionMode.Jpeg)
    End Sub

    ''' <summary>
    ''' If strOptions has no pipe, FromString changes nothing. The file type is then Jpeg, the
    ''' naming is Automatic, the mode is Jpeg, and all three strings are Nothing.
    ''' </summary>
    Public Sub New(ByVal strOptions As String)
        FromString(strOptions)
    End Sub

    Public Sub New(ByVal aFileType As eFileType, ByVal strCompression As String, ByVal aFilenaming As eFileNaming, ByVal strTargetFolder As String, ByVal strOCRLanguage As String, ByVal aCompressionMode As eCompressionMode)
        m_eFileType = aFileType
        m_eFilenaming = aFilenaming
        m_strCompression = strCompression
        m_strTargetFolder = strTargetFolder
        m_strOCRLanguage = strOCRLanguage
        m_eCompressionMode = aCompressionMode
    End Sub

    ''' <summary>
    ''' Field order is type|compression|naming|folder|OCR language|mode, and FromString expects the
    ''' same order. For example, (Pdf, "50", Automatic, "out", "eng", Lzw) gives
    ''' "pdf|50|automatic|out|eng|mode_lzw". An enum value outside the listed cases leaves its token
    ''' empty. Nothing strings join as empty text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim strResult As String = ""
        Dim strType As String = ""
        Select Case m_eFileType
            Case eFileType.None
                strType = "none"
            Case eFileType.Jpeg
                strType = "jpg"
            Case eFileType.Pdf
                strType = "pdf"
            Case eFileType.PdfPlus
                strType = "pdfplus"
            Case eFileType.Tif
                strType = "tif"
        End Select
        Dim strFileNaming = ""
        Select Case m_eFilenaming
            Case eFileNaming.None
                strFileNaming = "none"
            Case eFileNaming.Automatic
                strFileNaming = "automatic"
            Case eFileNaming.Dialog
                strFileNaming = "dialog"
            Case eFileNaming.DialogWithAutoName
                strFileNaming = "dialogwithautofilename"
            Case eFileNaming.Manual
                strFileNaming = "manual"
        End Select

        Dim strCompressionMode As String = ""
        Select Case m_eCompressionMode
            Case eCompressionMode.Jpeg
                strCompressionMode = "mode_jpeg"
            Case eCompressionMode.Lzw
                strCompressionMode = "mode_lzw"
        End Select
        ' The free-text fields are written as they are. A pipe inside one of them adds a field and
        ' shifts the later values on the way back through FromString.
        strResult = strType & "|" & m_strCompression & "|" & strFileNaming & "|" & m_strTargetFolder & "|" & m_strOCRLanguage & "|" & strCompressionMode
        Return strResult
    End Function

    ''' <summary>
    ''' Returns -1 and leaves every field unchanged when the input has no pipe, and returns 0
    ''' otherwise. The input needs at least six pipe-separated fields, because indexes 0 to 5 are
    ''' read without checking the length. Any fields after the sixth are ignored.
    ''' </summary>
    Public Function FromString(ByVal strOptions As String) As Integer
        Dim iResult As Integer = -1
        If strOptions.Contains("|") Then
            Dim arrOptions() As String = strOptions.Split(New Char() {"|"c})
            Dim strFileType As String = arrOptions(0)
            ' An unknown token matches no branch, so the field keeps its earlier value instead of
            ' becoming None. The match is case-sensitive: "PDF" is not read as "pdf".
            If strFileType = "none" Then
                m_eFileType = eFileType.None
            ElseIf strFileType = "jpg" Then
                m_eFileType = eFileType.Jpeg
            ElseIf strFileType = "tif" Then
                m_eFileType = eFileType.Tif
            ElseIf strFileType = "pdf" Then
                m_eFileType = eFileType.Pdf
            ElseIf strFileType = "pdfplus" Then
                m_eFileType = eFileType.PdfPlus
            End If
            ' The compression and the two string fields are copied exactly as written, including
            ' empty ones.
            m_strCompression = arrOptions(1)
            Dim strFileNaming As String = arrOptions(2)
            If strFileNaming = "none" Then
                m_eFilenaming = eFileNaming.None
            ElseIf strFileNaming = "automatic" Then
                m_eFilenaming = eFileNaming.Automatic
            ElseIf strFileNaming = "dialog" Then
                m_eFilenaming = eFileNaming.Dialog
            ElseIf strFileNaming = "dialogwithautofilename" Then
                m_eFilenaming = eFileNaming.DialogWithAutoName
            ElseIf strFileNaming = "manual" Then
                m_eFilenaming = eFileNaming.Manual
            End If
            m_strTargetFolder = arrOptions(3)
            m_strOCRLanguage = arrOptions(4)
            Dim strCompressionMode As String = arrOptions(5)
            ' Any token other than these two, such as an empty one, leaves the compression mode as
            ' it was.
            If strCompressionMode = "mode_jpeg" Then
                m_eCompressionMode = eCompressionMode.Jpeg
            ElseIf strCompressionMode = "mode_lzw" Then
                m_eCompressionMode = eCompressionMode.Lzw
            End If
            iResult = 0
        End If
        Return iResult
    End Function

    ''' <summary>
    ''' None of these setters validate the value they receive. A value outside an enum is stored as
    ''' it is and later written by ToString as an empty token.
    ''' </summary>
    Property FileType() As eFileType
        Get
            Return m_eFileType
        End Get
        Set(ByVal Value As eFileType)
            m_eFileType = Value
        End Set
    End Property
    Property Compression() As String
        Get
            Return m_strCompression
        End Get
        Set(ByVal Value As String)
            m_strCompression = Value
        End Set
    End Property
    Property FileNaming() As eFileNaming
        Get
            Return m_eFilenaming
        End Get
        Set(ByVal Value As eFileNaming)
            m_eFilenaming = Value
        End Set
    End Property
    Property TargetFolder() As String
        Get
            Return m_strTargetFolder
        End Get
        Set(ByVal Value As String)
            m_strTargetFolder = Value
        End Set
    End Property
    Property OCRLanguage() As String
        Get
            Return m_strOCRLanguage
        End Get
        Set(ByVal Value As String)
            m_strOCRLanguage = Value
        End Set
    End Property
    Property CompressionMode() As eCompressionMode
        Get
            Return m_eCompressionMode
        End Get
        Set(ByVal Value As eCompressionMode)
            m_eCompressionMode = Value
        End Set
    End Property
End Class
Friend Structure ListViewItemStruct
    Dim iPageIndex As Integer
    Dim bFullReload As Boolean
End Structure
