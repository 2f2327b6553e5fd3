Imports System.IO

''' <summary>
''' The viewer's document files: open (by dialog or by name), clear and save. The pages themselves
''' are handled by the owning SceyeILViewer through this class's events.
''' </summary>
Friend Class clsFileManagement

    Public Event Cleanup()
    Public Event SplitTifFile(ByVal strFilename As String, ByRef strUniqueTempDirectory As String, ByRef iPageCount As Integer)
    Public Event LoadThumbnails(ByVal strTempDirectory As String, ByVal iPageCount As Integer)
    Public Event SelectAfterLoad()
    Public Event EvtSave(ByVal strFilename As String, ByVal strSaveOptions As String, ByRef iRetVal As Integer)
    Public Event WriteLog(ByVal strMessage As String)

    Private ReadOnly m_owner As SceyeILViewer
    Private m_strInputFilename As String = ""
    Private m_strDefaultExtension As String = "tif"

    Public Sub New(ByVal owner As SceyeILViewer)
        m_owner = owner
    End Sub

    ''' <summary>Extension (with or without the dot) of files saved with file type "none".</summary>
    Public WriteOnly Property DefaultExtension() As String
        Set(ByVal value As String)
            m_strDefaultExtension = value.TrimStart("."c)
        End Set
    End Property

    ''' <summary>The document that was opened last; "" when none is open.</summary>
    Public ReadOnly Property InputFilename() As String
        Get
            Return m_strInputFilename
        End Get
    End Property

    ''' <summary>Asks for a TIFF file and opens it; -1 when the dialog is cancelled.</summary>
    Public Function OpenFileDialog(ByVal strStartFolder As String) As Integer
        Using dlg As New OpenFileDialog
            dlg.Filter = "TIFF (*.tif;*.tiff)|*.tif;*.tiff|*.*|*.*"
            If Directory.Exists(strStartFolder) Then dlg.InitialDirectory = strStartFolder
            If dlg.ShowDialog(m_owner) <> DialogResult.OK Then Return -1
            Return OpenFile(dlg.FileName)
        End Using
    End Function

    ''' <summary>Replaces the document by the pages of the TIFF file; 0 on success, -1 when it has no pages.</summary>
    Public Function OpenFile(ByVal strFilename As String) As Integer
        RaiseEvent WriteLog("clsFileManagement::OpenFile " & strFilename)
        RaiseEvent Cleanup()
        m_strInputFilename = ""

        Dim strTempDirectory As String = ""
        Dim iPageCount As Integer = 0
        RaiseEvent SplitTifFile(strFilename, strTempDirectory, iPageCount)
        If iPageCount <= 0 Then
            RaiseEvent WriteLog("clsFileManagement::OpenFile no pages in " & strFilename)
            Return -1
        End If

        m_strInputFilename = strFilename
        RaiseEvent LoadThumbnails(strTempDirectory, iPageCount)
        RaiseEvent SelectAfterLoad()
        Return 0
    End Function

    Public Function Clear() As Boolean
        RaiseEvent Cleanup()
        m_strInputFilename = ""
        Return True
    End Function

    ''' <summary>
    ''' Saves the document under the name the options' file naming asks for: Automatic makes a name
    ''' in the target folder, Dialog and DialogWithAutoName ask for it, None and Manual take
    ''' strFilename (put into the target folder when it names no folder). -1 when there is no name.
    ''' </summary>
    Public Function Save(ByVal strFilename As String, ByVal strSaveOptions As String) As Integer
        Dim aOptions As New SaveOptions(strSaveOptions)
        Dim strExtension As String = ExtensionOf(aOptions.FileType)
        Dim strTarget As String = strFilename

        Select Case aOptions.FileNaming
            Case SaveOptions.eFileNaming.Automatic
                strTarget = AutomaticName(aOptions, strExtension)
            Case SaveOptions.eFileNaming.Dialog, SaveOptions.eFileNaming.DialogWithAutoName
                Using dlg As New SaveFileDialog
                    dlg.DefaultExt = strExtension.TrimStart("."c)
                    dlg.Filter = "*" & strExtension & "|*" & strExtension
                    dlg.InitialDirectory = TargetFolder(aOptions)
                    If aOptions.FileNaming = SaveOptions.eFileNaming.DialogWithAutoName Then
                        dlg.FileName = Path.GetFileName(AutomaticName(aOptions, strExtension))
                    ElseIf Not String.IsNullOrEmpty(strFilename) Then
                        dlg.FileName = Path.GetFileName(strFilename)
                    End If
                    If dlg.ShowDialog(m_owner) <> DialogResult.OK Then Return -1
                    strTarget = dlg.FileName
                End Using
            Case Else
                If String.IsNullOrEmpty(strFilename) Then Return -1
                If Path.GetDirectoryName(strFilename) = "" AndAlso Not String.IsNullOrEmpty(aOptions.TargetFolder) Then
                    strTarget = Path.Combine(aOptions.TargetFolder, strFilename)
                End If
        End Select

        RaiseEvent WriteLog("clsFileManagement::Save " & strTarget)
        Dim iRetVal As Integer = -1
        RaiseEvent EvtSave(strTarget, strSaveOptions, iRetVal)
        Return iRetVal
    End Function

    Private Function ExtensionOf(ByVal aType As SaveOptions.eFileType) As String
        Select Case aType
            Case SaveOptions.eFileType.Jpeg
                Return ".jpg"
            Case SaveOptions.eFileType.Tif
                Return ".tif"
            Case SaveOptions.eFileType.Pdf, SaveOptions.eFileType.PdfPlus
                Return ".pdf"
        End Select
        Return "." & m_strDefaultExtension
    End Function

    ''' <summary>The options' target folder, else the folder of the opened document, else My Documents.</summary>
    Private Function TargetFolder(ByVal aOptions As SaveOptions) As String
        If Not String.IsNullOrEmpty(aOptions.TargetFolder) Then Return aOptions.TargetFolder
        If m_strInputFilename.Length > 0 Then Return Path.GetDirectoryName(Path.GetFullPath(m_strInputFilename))
        Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    End Function

    ''' <summary>A new name of the form yyyyMMdd_HHmmss[_n] in the target folder.</summary>
    Private Function AutomaticName(ByVal aOptions As SaveOptions, ByVal strExtension As String) As String
        Dim strBase As String = Path.Combine(TargetFolder(aOptions), Now.ToString("yyyyMMdd_HHmmss"))
        Dim strName As String = strBase & strExtension
        Dim i As Integer = 1
        While File.Exists(strName)
            i += 1
            strName = strBase & "_" & i & strExtension
        End While
        Return strName
    End Function

End Class
