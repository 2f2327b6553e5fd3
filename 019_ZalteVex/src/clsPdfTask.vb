' Holds one PDF job (task name, target folder and filename, password, options, input files,
' results and error fields) and converts it to and from an XML job file. A caller fills the
' object, calls SaveAndGetPathToJob to write job.xml into a new temp folder, and then calls
' Execute with that folder. Execute runs scpdf.exe from the application folder with the job folder
' as its argument and waits for it to finish. It then clears the object and reloads job.xml, so
' ResultCount, GetResult and the error properties show whatever the file holds after the run. Load
' only appends to the lists, so the order Clear then Load matters.
Imports System.IO
Imports System.Xml

Public Class clsPdfTask

    ''' <summary>
    ''' The three lists are created once, by Clear in the constructor, and after that are only
    ''' emptied. They are therefore never Nothing once the object exists.
    ''' </summary>
    Dim m_lOptions As List(Of String)
    Dim m_lFiles As List(Of String)
    Dim m_lResults As List(Of String)

    'task string, see scpdf for task names
    Dim m_strTask As String

    Dim m_strTargetFolder As String
    Dim m_strTargetFilename As String
    ''' <summary>
    ''' Has no public property; it is set only by Load and written only by Save.
    ''' </summary>
    Dim m_strPdfPassword As String

    ''' <summary>
    ''' Error fields stay as plain text from the job file; nothing here parses them as numbers.
    ''' </summary>
    Dim m_strErrorCode As String
    Dim m_strErrorDescription As String


    Public Sub New()

        ' Clear doubles as the initializer, so every string starts as "" and every list exists
        ' before any other member is used.
        Clear()

    End Sub
    'clear
    Public Sub Clear()

        If m_lOptions Is Nothing Then
            m_lOptions = New List(Of String)
        Else
            m_lOptions.Clear()
        End If
        If m_lFiles Is Nothing Then
            m_lFiles = New List(Of String)
        Else
            m_lFiles.Clear()
        End If
        If m_lResults Is Nothing Then
            m_lResults = New List(Of String)
        Else
            m_lResults.Clear()
        End If
        ' Strings are reset to "" rather than Nothing because Save reads .Length on the password
        ' and the error description.
        m_strTask = ""
        m_strTargetFolder = ""
        m_strTargetFilename = ""
        m_strPdfPassword = ""
        m_strErrorCode = ""
        m_strErrorDescription = ""

    End Sub
    'add options
    Public Sub AddOption(ByVal strOption As String)

        m_lOptions.Add(strOption)

    End Sub
    'add files
    Public Sub AddFile(ByVal strFilename As String)

        m_lFiles.Add(strFilename)

    End Sub
    'add result files
    Public Sub AddResult(ByVal strResult As String)

        m_lResults.Add(strResult)

    End Sub

    Public Property TargetFilename() As String
        Get
            Return m_strTargetFilename
        End Get
        Set(ByVal value As String)
            m_strTargetFilename = value
        End Set
    End Property

    Public Property TargetFolder() As String
        Get
            Return m_strTargetFolder
        End Get
        Set(ByVal value As String)
            m_strTargetFolder = value
        End Set
    End Property

    Public Property Task() As String
        Get
            Return m_strTask
        End Get
        Set(ByVal value As String)
            m_strTask = value
        End Set
    End Property
    Public Property ErrorCode() As String
        Get
            Return m_strErrorCode
        End Get
        Set(ByVal value As String)
            m_strErrorCode = value
        End Set
    End Property
    Public Property ErrorDescription() As String
        Get
            Return m_strErrorDescription
        End Get
        Set(ByVal value As String)
            m_strErrorDescription = value
        End Set
    End Property

    'get filename from full path
    Private Function GetFilenameOnly(ByVal strFilename As String, Optional ByVal bWithExtension As Boolean = True) As String

        Dim iSlashPos As Integer
        Dim iDotPos As Integer

        ' Scans backwards for the last backslash; if there is none, iSlashPos ends at -1 and the
        ' name starts at index 0. For example, "C:\out\a.pdf" gives slash 6 and dot 8, so the
        ' result is "a.pdf" with the extension and Substring(7, 1) = "a" without it.
        iSlashPos = strFilename.Length - 1
        While iSlashPos >= 0
            If strFilename.Substring(iSlashPos, 1) = "\" Then
                Exit While
            End If
            iSlashPos -= 1
        End While

        iDotPos = strFilename.Length - 1
        While iDotPos >= 0
            If strFilename.Substring(iDotPos, 1) = "." Then
                Exit While
            End If
            iDotPos -= 1
        End While


        If bWithExtension Then
            GetFilenameOnly = strFilename.Substring(iSlashPos + 1)
        Else
            GetFilenameOnly = strFilename.Substring((iSlashPos + 1), (iDotPos - iSlashPos - 1))
        End If

    End Function
    'get folder from full path
    Private Function GetFolderOnly(ByVal strfilename As String) As String

        Dim iPos As Integer
        Dim strFolder As String = ""

        ' The path must contain a backslash; the result excludes it, so "C:\out\a.pdf" gives
        ' "C:\out".
        iPos = strfilename.LastIndexOf("\")

        strFolder = strfilename.Substring(0, iPos)

        Return strFolder

    End Function
    'set target filename and target folder
    Public Sub SetTargetPathAndFilename(ByVal strFullPath As String)

        Dim strTargetFilename As String
        Dim strTargetFolder As String

        ' Splits a full path into the two target fields; the extension is kept on the filename.
        strTargetFilename = GetFilenameOnly(strFullPath, True)
        strTargetFolder = GetFolderOnly(strFullPath)

        m_strTargetFilename = strTargetFilename
        m_strTargetFolder = strTargetFolder
    End Sub
    'load job file
    Public Function Load(ByVal strFilename As String) As Integer

        ' Returns -1 when the file is missing or has no root Job element, otherwise 0; malformed
        ' XML raises from XmlDocument.Load and is not caught here.
        Dim iResult As Integer = -1

        If File.Exists(strFilename) Then

            Dim xmlDoc As New XmlDocument

            ' With no resolver, XmlDocument does not fetch external resources such as DTDs while
            ' loading.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(strFilename)

            Dim xmlJob As XmlNode

            xmlJob = xmlDoc.SelectSingleNode("/Job")

            If Not xmlJob Is Nothing Then

                Dim xmlTask As XmlNode
                Dim xmlPdfPassword As XmlNode
                Dim xmlTargetFolder As XmlNode, xmlTargetFilename As XmlNode
                Dim xmlFiles As XmlNode
                Dim xmlOptions As XmlNode
                Dim xmlResults As XmlNode
                Dim xmlErrorCode As XmlNode
                Dim xmlErrorDescription As XmlNode

                'Task
                xmlTask = xmlJob.SelectSingleNode("Task")
                ' A missing element leaves the current field value unchanged, so any value already
                ' in the object survives unless the file supplies a new one.
                If Not xmlTask Is Nothing Then
                    m_strTask = xmlTask.InnerText
                End If

                'PdfPassword
                xmlPdfPassword = xmlJob.SelectSingleNode("PdfPassword")
                If Not xmlPdfPassword Is Nothing Then
                    m_strPdfPassword = xmlPdfPassword.InnerText
                End If

                'TargetFolder
                xmlTargetFolder = xmlJob.SelectSingleNode("TargetFolder")
                If Not xmlTargetFolder Is Nothing Then
                    m_strTargetFolder = xmlTargetFolder.InnerText
                End If

                'TargetFilename
                xmlTargetFilename = xmlJob.SelectSingleNode("TargetFilename")
                If Not xmlTargetFilename Is Nothing Then
                    m_strTargetFilename = xmlTargetFilename.InnerText
                End If

                'options
                xmlOptions = xmlJob.SelectSingleNode("Options")
                ' Entries are appended to the existing lists, so loading twice without Clear
                ' duplicates options, files and results.
                If Not xmlOptions Is Nothing Then
                    Dim xmlListOptions As XmlNodeList
                    xmlListOptions = xmlOptions.SelectNodes("Option")
                    For i As Integer = 0 To xmlListOptions.Count - 1
                        AddOption(xmlListOptions(i).InnerText)
                    Next
                End If

                'Files
                xmlFiles = xmlJob.SelectSingleNode("Files")
                If Not xmlFiles Is Nothing Then
                    Dim xmlListFiles As XmlNodeList
                    xmlListFiles = xmlFiles.SelectNodes("File")
                    For i As Integer = 0 To xmlListFiles.Count - 1
                        AddFile(xmlListFiles(i).InnerText)
                    Next
                End If

                'Results
                xmlResults = xmlJob.SelectSingleNode("Results")
                If Not xmlResults Is Nothing Then
                    Dim xmlListResults As XmlNodeList
                    xmlListResults = xmlResults.SelectNodes("Result")
                    For i As Integer = 0 To xmlListResults.Count - 1
                        AddResult(xmlListResults(i).InnerText)
                    Next
                End If

                'ErrorCode
                xmlErrorCode = xmlJob.SelectSingleNode("ErrorCode")
                If Not xmlErrorCode Is Nothing Then
                    m_strErrorCode = xmlErrorCode.InnerText
                End If

                'ErrorDescription
                xmlErrorDescription = xmlJob.SelectSingleNode("ErrorDescription")
                If Not xmlErrorDescription Is Nothing Then
                    m_strErrorDescription = xmlErrorDescription.InnerText
                End If

                ' Success means only that a Job root was found; no particular child element is
                ' required.
                iResult = 0

            End If

        End If


        Return iResult

    End Function
    'save job file and get path
    Public Function SaveAndGetPathToJob() As String

        Dim strPath As String = ""

        ' Builds a fresh folder name under the user's temp directory from a new GUID. Any existing
        ' folder with that name is deleted first, ignoring errors, and then recreated.
        strPath = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & Guid.NewGuid.ToString

        If Directory.Exists(strPath) Then
            Try
                Directory.Delete(strPath, True)
            Catch ex As Exception

            End Try
        End If

        Directory.CreateDirectory(strPath)

        ' The return value of Save is not checked. The folder, not the file path, is returned
        ' because Execute expects the folder and looks for job.xml inside it.
        Save(strPath & "\job.xml")

        Return strPath

    End Function

    'save job file
    Public Function Save(ByVal strFilename As String) As Integer


        Dim xmlDoc As New XmlDocument
        Dim xmlDeclaration As XmlNode

        ' The declared utf-8 matches the encoder used for writing below.
        xmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "utf-8", Nothing)

        xmlDoc.AppendChild(xmlDeclaration)

        Dim xmlJob As XmlElement
        xmlJob = xmlDoc.CreateElement("Job")
        xmlDoc.AppendChild(xmlJob)

        Dim xmlTask As XmlElement
        Dim xmlPdfPassword As XmlElement
        Dim xmlTargetFolder As XmlElement
        Dim xmlTargetFilename As XmlElement
        Dim xmlFiles As XmlElement
        Dim xmlOptions As XmlElement
        Dim xmlResults As XmlElement
        Dim xmlErrorCode As XmlElement
        Dim xmlErrorDescription As XmlElement

        'Task
        xmlTask = xmlDoc.CreateElement("Task")
        xmlTask.AppendChild(xmlDoc.CreateTextNode(m_strTask))
        xmlJob.AppendChild(xmlTask)

        'PdfPassword
        xmlPdfPassword = xmlDoc.CreateElement("PdfPassword")
        ' An empty password produces an empty PdfPassword element; Load then reads its InnerText
        ' as "", so the value round-trips unchanged.
        If m_strPdfPassword.Length > 0 Then
            xmlPdfPassword.AppendChild(xmlDoc.CreateTextNode(m_strPdfPassword))
        End If
        xmlJob.AppendChild(xmlPdfPassword)

        'TargetFolder
        xmlTargetFolder = xmlDoc.CreateElement("TargetFolder")
        xmlTargetFolder.AppendChild(xmlDoc.CreateTextNode(m_strTargetFolder))
        xmlJob.AppendChild(xmlTargetFolder)

        'TargetFilename
        xmlTargetFilename = xmlDoc.CreateElement("TargetFilename")
        xmlTargetFilename.AppendChild(xmlDoc.CreateTextNode(m_strTargetFilename))
        xmlJob.AppendChild(xmlTargetFilename)

        'options
        xmlOptions = xmlDoc.CreateElement("Options")
        ' Each list item becomes one child element. Load selects the same element names, so an
        ' empty list writes an empty container and reads back as zero items.
        For Each strOption As String In m_lOptions
            Dim xmlOption As XmlElement

            xmlOption = xmlDoc.CreateElement("Option")
            xmlOption.AppendChild(xmlDoc.CreateTextNode(strOption))
            xmlOptions.AppendChild(xmlOption)

        Next
        xmlJob.AppendChild(xmlOptions)

        'Files
        xmlFiles = xmlDoc.CreateElement("Files")
        For Each strFile As String In m_lFiles
            Dim xmlFile As XmlElement

            xmlFile = xmlDoc.CreateElement("File")
            xmlFile.AppendChild(xmlDoc.CreateTextNode(strFile))
            xmlFiles.AppendChild(xmlFile)

        Next
        xmlJob.AppendChild(xmlFiles)

        'Results
        xmlResults = xmlDoc.CreateElement("Results")
        For Each strResult As String In m_lResults
            Dim xmlResult As XmlElement

            xmlResult = xmlDoc.CreateElement("Result")
            xmlResult.AppendChild(xmlDoc.CreateTextNode(strResult))
            xmlResults.AppendChild(xmlResult)

        Next
        xmlJob.AppendChild(xmlResults)

        'ErrorCode
        xmlErrorCode = xmlDoc.CreateElement("ErrorCode")
        xmlErrorCode.AppendChild(xmlDoc.CreateTextNode(m_strErrorCode))
        xmlJob.AppendChild(xmlErrorCode)

        'ErrorDescription
        xmlErrorDescription = xmlDoc.CreateElement("ErrorDescription")
        If m_strErrorDescription.Length > 0 Then
            xmlErrorDescription.AppendChild(xmlDoc.CreateTextNode(m_strErrorDescription))
        End If
        xmlJob.AppendChild(xmlErrorDescription)

        xmlDoc.AppendChild(xmlJob)

        'write
        Using swriter As TextWriter = New StreamWriter(strFilename, False, (New System.Text.UTF8Encoding(False)))
            xmlDoc.Save(swriter)
        End Using

        ' Always returns 0; failures surface as exceptions from the writer or XmlDocument.Save.
        Return 0

    End Function

    'execute
    Public Function Execute(ByVal strJobFolder As String) As Integer

        Dim iResult As Integer

        iResult = -1

        ' Returns -1 without starting anything unless the folder, its job.xml and scpdf.exe next
        ' to the application all exist.
        If Directory.Exists(strJobFolder) Then
            If File.Exists(strJobFolder & "\job.xml") Then
                If File.Exists(My.Application.Info.DirectoryPath & "\scpdf.exe") Then

                    Dim pInfo As ProcessStartInfo
                    pInfo = New ProcessStartInfo()
                    pInfo.FileName = My.Application.Info.DirectoryPath & "\scpdf.exe"
                    ' The folder is wrapped in quotes so a path containing spaces reaches the
                    ' process as a single argument.
                    pInfo.Arguments = """" & strJobFolder & """"
                    pInfo.CreateNoWindow = True
                    pInfo.UseShellExecute = False

                    Dim m_process As Process

                    m_process = Process.Start(pInfo)

                    ' Blocks with no timeout. The exit code is not read, so the outcome is known
                    ' only from the reloaded job file.
                    m_process.WaitForExit()
                    m_process.Dispose()

                    ' Clear must come before Load because Load appends to the lists; without it,
                    ' the results would hold both the old and the new entries.
                    Me.Clear()
                    Me.Load(strJobFolder & "\job.xml")

                    ' Set once the process has exited, whatever Load returned.
                    iResult = 0

                End If

            End If

        End If

        Return iResult

    End Function


    'get result file
    Public ReadOnly Property ResultCount() As Integer
        Get
            ' Reflects the result list as it stands after the last Load or AddResult.
            Return m_lResults.Count
        End Get
    End Property
    Public Function GetResult(ByVal iIndex As Integer) As String

        ' An index outside 0 to ResultCount - 1 returns "" instead of raising.
        If iIndex >= 0 And iIndex < m_lResults.Count Then

            Return m_lResults.Item(iIndex)

        Else

            Return ""

        End If

    End Function

End Class
