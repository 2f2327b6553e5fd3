' Three classes live here: a PDF job that is saved to XML and handed to a helper executable, a
' reader that turns timing entries in HKEY_CURRENT_USER into durations, and a manager that writes
' those timing entries and heartbeats. To run a job, the caller fills a clsPdfTask and calls
' SaveAndGetPathToJob, which writes job.xml into a new temp folder. Execute then runs the helper
' on that folder and reloads the same file into the object. On the timing side,
' clsTimingRegistryManager writes "group;id;s" and "group;id;e" tick values under TC_Items, and
' clsTimingRegistryViewerStatic.GetData pairs them. The manager's constructor creates the keys
' that its later methods open and write to directly.
Imports System.Xml
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports XmlRpc
Imports System.IO.Compression
''' <summary>
''' Holds one PDF job (task, password, target, options, input files, results, error) and round-trips
''' it through a job.xml file whose element names match between Save and Load.
''' </summary>
Public Class clsPdfTask

    Private m_lOptions As List(Of String)
    Private m_lFiles As List(Of String)
    Private m_lResults As List(Of String)
    Private m_strTask As String
    Private m_strTargetFolder As String
    Private m_strTargetFilename As String
    Private m_strPdfPassword As String
    Private m_strErrorCode As String
    Private m_strErrorDescription As String
    ''' <summary>
    ''' Starts from empty lists and empty strings, so Save never meets a Nothing field.
    ''' </summary>
    Public Sub New()
        Clear()
    End Sub

    ''' <summary>
    ''' Reuses existing lists rather than replacing them, so the object returns to the same empty
    ''' state as after construction. Execute relies on this before reloading, because Load appends
    ''' to the lists instead of replacing them.
    ''' </summary>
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
        m_strTask = ""
        m_strTargetFolder = ""
        m_strTargetFilename = ""
        m_strPdfPassword = ""
        m_strErrorCode = ""
        m_strErrorDescription = ""
    End Sub

    Public Sub AddOption(strOption As String)
        m_lOptions.Add(strOption)
    End Sub
    Public Sub AddFile(strFilename As String)
        m_lFiles.Add(strFilename)
    End Sub
    Public Sub AddResult(strResult As String)
        m_lResults.Add(strResult)
    End Sub

    Public Property TargetFilename As String
        Get
            Return m_strTargetFilename
        End Get
        Set(value As String)
            m_strTargetFilename = value
        End Set
    End Property
    Public Property TargetFolder As String
        Get
            Return m_strTargetFolder
        End Get
        Set(value As String)
            m_strTargetFolder = value
        End Set
    End Property
    Public Property Task As String
        Get
            Return m_strTask
        End Get
        Set(value As String)
            m_strTask = value
        End Set
    End Property
    Public Property ErrorCode As String
        Get
            Return m_strErrorCode
        End Get
        Set(value As String)
            m_strErrorCode = value
        End Set
    End Property
    Public Property ErrorDescription As String
        Get
            Return m_strErrorDescription
        End Get
        Set(value As String)
            m_strErrorDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Scans from the end for the last backslash and the last dot. For "C:\a\b.pdf", i1 = 4 and i2
    ''' = 6, so the result is "b.pdf", or "b" (Substring(5, 1)) without the extension. If there is
    ''' no backslash, the loop leaves i1 at -1 and the whole string is used. Stripping the extension
    ''' needs a dot after the last backslash.
    ''' </summary>
    Private Function GetFilenameOnly(strFilename As String, Optional bWithExtension As Boolean = True) As String
        Dim i1, i2 As Integer
        For i1 = strFilename.Length - 1 To 0 Step -1
            If strFilename.Substring(i1, 1) = "\" Then
                Exit For
            End If
        Next
        For i2 = strFilename.Length - 1 To 0 Step -1
            If strFilename.Substring(i2, 1) = "." Then
                Exit For
            End If
        Next
        If bWithExtension Then
            Return strFilename.Substring(i1 + 1)
        Else
            Return strFilename.Substring(i1 + 1, i2 - i1 - 1)
        End If
    End Function

    ''' <summary>
    ''' Everything before the last backslash: "C:\a\b.pdf" gives "C:\a". The path must contain a
    ''' backslash.
    ''' </summary>
    Private Function GetFolderOnly(strfilename As String) As String
        Dim i As Integer = strfilename.LastIndexOf("\")
        Return strfilename.Substring(0, i)
    End Function

    ''' <summary>
    ''' Splits a full path into the two target fields so that Save writes them as separate
    ''' TargetFolder and TargetFilename elements.
    ''' </summary>
    Public Sub SetTargetPathAndFilename(strFullPath As String)
        Dim strFName, strFPath As String
        strFName = GetFilenameOnly(strFullPath, True)
        strFPath = GetFolderOnly(strFullPath)
        m_strTargetFilename = strFName
        m_strTargetFolder = strFPath
    End Sub

    ''' <summary>
    ''' Returns -1 when the file is missing or has no Job root element, and 0 otherwise. Missing
    ''' child elements leave the current field values unchanged. Options, Files and Results are
    ''' appended to the existing lists, so call Clear first to avoid duplicates.
    ''' </summary>
    Public Function Load(strFilename As String) As Integer
        Dim iRetv As Integer = -1
        If IO.File.Exists(strFilename) Then
            Dim xml As New XmlDocument
            xml.Load(strFilename)
            Dim xJob As XmlNode = xml.SelectSingleNode("/Job")
            If Not xJob Is Nothing Then
                Dim xTask As XmlNode = xJob.SelectSingleNode("Task")
                If Not xTask Is Nothing Then
                    m_strTask = xTask.InnerText
                End If
                Dim xPW As XmlNode = xJob.SelectSingleNode("PdfPassword")
                If Not xPW Is Nothing Then
                    m_strPdfPassword = xPW.InnerText
                End If
                Dim xTFldr As XmlNode = xJob.SelectSingleNode("TargetFolder")
                If Not xTFldr Is Nothing Then
                    m_strTargetFolder = xTFldr.InnerText
                End If
                Dim xTFile As XmlNode = xJob.SelectSingleNode("TargetFilename")
                If Not xTFile Is Nothing Then
                    m_strTargetFilename = xTFile.InnerText
                End If
                Dim xOptions As XmlNode
                xOptions = xJob.SelectSingleNode("Options")
                If Not xOptions Is Nothing Then
                    ' Only Option children directly under Options are read, in document order,
                    ' which keeps the order Save wrote them in.
                    Dim xoptList As XmlNodeList = xOptions.SelectNodes("Option")
                    For i As Integer = 0 To xoptList.Count - 1
                        Me.AddOption(xoptList(i).InnerText)
                    Next
                End If
                Dim xFiles As XmlNode
                xFiles = xJob.SelectSingleNode("Files")
                If Not xFiles Is Nothing Then
                    Dim xList As XmlNodeList = xFiles.SelectNodes("File")
                    For i As Integer = 0 To xList.Count - 1
                        Me.AddFile(xList(i).InnerText)
                    Next
                End If
                Dim xResults As XmlNode
                xResults = xJob.SelectSingleNode("Results")
                If Not xResults Is Nothing Then
                    Dim xList As XmlNodeList = xResults.SelectNodes("Result")
                    For i As Integer = 0 To xList.Count - 1
                        Me.AddResult(xList(i).InnerText)
                    Next
                End If
                Dim xErrorCode As XmlNode = xJob.SelectSingleNode("ErrorCode")
                If Not xErrorCode Is Nothing Then
                    m_strErrorCode = xErrorCode.InnerText
                End If
                Dim xErrorDescription As XmlNode = xJob.SelectSingleNode("ErrorDescription")
                If Not xErrorDescription Is Nothing Then
                    m_strErrorDescription = xErrorDescription.InnerText
                End If

                iRetv = 0
            End If
        End If
        Return iRetv
    End Function

    ''' <summary>
    ''' Speichert die Aufgabe und gibt das Verzeichnis der Aufgabe zurück
    ''' </summary>
    ''' <returns></returns>
    Public Function SaveAndGetPathToJob() As String
        Dim strJobPath As String = ""
        ' A fresh GUID names the folder, so each job gets its own directory. The delete below only
        ' runs if that name already exists.
        strJobPath = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & System.Guid.NewGuid.ToString
        If IO.Directory.Exists(strJobPath) Then
            Try
                Directory.Delete(strJobPath, True)
            Catch ex As Exception

            End Try
        End If
        Directory.CreateDirectory(strJobPath)
        ' The file name job.xml must match what Execute checks for and reloads.
        Save(strJobPath & "\job.xml")
        Return strJobPath
    End Function

    ''' <summary>
    ''' Writes every element even when its value is empty, so Load finds the full structure. The
    ''' password and error description get no text node when empty, but InnerText still reads them
    ''' back as "". Always returns 0.
    ''' </summary>
    Public Function Save(strFilename As String) As Integer
        Dim xml As New XmlDocument
        Dim xmlDec As XmlNode = xml.CreateXmlDeclaration("1.0", "utf-8", Nothing)
        xml.AppendChild(xmlDec)
        Dim xmlJob As XmlElement = xml.CreateElement("Job")
        xml.AppendChild(xmlJob)
        Dim xmlTask As XmlElement = xml.CreateElement("Task")
        xmlTask.AppendChild(xml.CreateTextNode(m_strTask))
        xmlJob.AppendChild(xmlTask)
        Dim xmlPW As XmlElement = xml.CreateElement("PdfPassword")
        If m_strPdfPassword.Length > 0 Then
            xmlPW.AppendChild(xml.CreateTextNode(m_strPdfPassword))
        End If
        xmlJob.AppendChild(xmlPW)
        Dim xmlTargetFolder As XmlElement = xml.CreateElement("TargetFolder")
        xmlTargetFolder.AppendChild(xml.CreateTextNode(m_strTargetFolder))
        xmlJob.AppendChild(xmlTargetFolder)
        Dim xmlTargetFilename As XmlElement = xml.CreateElement("TargetFilename")
        xmlTargetFilename.AppendChild(xml.CreateTextNode(m_strTargetFilename))
        xmlJob.AppendChild(xmlTargetFilename)
        Dim xmlOptions As XmlElement = xml.CreateElement("Options")
        For Each strOption In m_lOptions
            Dim xmlOption As XmlElement = xml.CreateElement("Option")
            xmlOption.AppendChild(xml.CreateTextNode(strOption))
            xmlOptions.AppendChild(xmlOption)
        Next
        xmlJob.AppendChild(xmlOptions)
        Dim xmlFiles As XmlElement = xml.CreateElement("Files")
        For Each strFile In m_lFiles
            Dim xmlFile As XmlElement = xml.CreateElement("File")
            xmlFile.AppendChild(xml.CreateTextNode(strFile))
            xmlFiles.AppendChild(xmlFile)
        Next
        xmlJob.AppendChild(xmlFiles)
        Dim xmlResults As XmlElement = xml.CreateElement("Results")
        For Each strResult In m_lResults
            Dim xmlResult As XmlElement = xml.CreateElement("Result")
            xmlResult.AppendChild(xml.CreateTextNode(strResult))
            xmlResults.AppendChild(xmlResult)
        Next
        xmlJob.AppendChild(xmlResults)
        Dim xmlErrorCode As XmlElement = xml.CreateElement("ErrorCode")
        xmlErrorCode.AppendChild(xml.CreateTextNode(m_strErrorCode))
        xmlJob.AppendChild(xmlErrorCode)
        Dim xmlErrorDescription As XmlElement = xml.CreateElement("ErrorDescription")
        If m_strErrorDescription.Length > 0 Then
            xmlErrorDescription.AppendChild(xml.CreateTextNode(m_strErrorDescription))
        End If
        xmlJob.AppendChild(xmlErrorDescription)

        ' xmlJob is already the document's root element. Appending it again leaves it as the only
        ' root, so the saved file holds a single Job element.
        xml.AppendChild(xmlJob)
        ' UTF8Encoding(False) writes UTF-8 without a byte-order mark, matching the utf-8
        ' declaration at the top of the file. False overwrites any existing file.
        Using writer As TextWriter = New StreamWriter(strFilename, False, New UTF8Encoding(False))
            xml.Save(writer)
        End Using

        Return 0
    End Function

    ''' <summary>
    ''' Startet die Ausführung der Aufgabe, die vorher mit SaveAndGetPathToJob gespeichert wurde
    ''' </summary>
    ''' <param name="strJobFolder"></param>
    ''' <returns></returns>
    Public Function Execute(strJobFolder As String) As Integer
        ' Returns -1 if the folder, its job.xml or the helper executable is missing. It returns 0
        ' once the helper has run, whatever the helper's exit code.
        Dim iRetv As Integer = -1
        If Directory.Exists(strJobFolder) Then
            If File.Exists(strJobFolder & "\job.xml") Then
                If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\scpdf.exe") Then
                    Dim myProcess As New Process()
                    Dim myProcessStartInfo As New ProcessStartInfo(My.Application.Info.DirectoryPath & "\scpdf.exe")
                    ' The folder is wrapped in quotes so that temp paths with spaces reach the
                    ' helper as one argument.
                    myProcessStartInfo.Arguments = """" & strJobFolder & """"
                    myProcessStartInfo.CreateNoWindow = True
                    myProcessStartInfo.UseShellExecute = False
                    myProcess.StartInfo = myProcessStartInfo
                    myProcess.Start()
                    ' Blocks the calling thread until the helper exits, so the reload below sees
                    ' whatever the helper left in job.xml.
                    myProcess.WaitForExit()
                    myProcess.Dispose()
                    ' Clear followed by Load replaces this object's state with the file's
                    ' contents, making Results and ErrorCode available through ResultCount and
                    ' GetResult. The return value of Load is not checked.
                    Clear()
                    Load(strJobFolder & "\job.xml")
                    iRetv = 0
                End If
            End If
        End If
        Return iRetv
    End Function
    Public ReadOnly Property ResultCount As Integer
        Get
            Return m_lResults.Count
        End Get
    End Property
    ''' <summary>
    ''' Returns "" for any index outside 0 to ResultCount - 1 instead of throwing.
    ''' </summary>
    Public Function GetResult(iIndex As Integer) As String
        If iIndex >= 0 And iIndex < m_lResults.Count Then
            Return m_lResults(iIndex)
        End If
        Return ""
    End Function
End Class

''' <summary>
''' Reads the timing entries under the TC_Items key and converts matched start and end tick values
''' into durations.
''' </summary>
Public Class clsTimingRegistryViewerStatic
    ''' <summary>
    ''' Public, so a caller can point the reader at another key before calling GetData or
    ''' ClearEntries.
    ''' </summary>
    Public m_RegPath_Items As String = "Software\Telratro\sceye6\sceye_monitor\TC_Items"
    ''' <summary>
    ''' Keeps only values whose text is numeric and converts them to Long ticks. Description entries
    ''' ending in ";d" hold free text and are normally dropped here. Any value that fails conversion
    ''' is skipped silently. Returns an empty dictionary when the key does not exist.
    ''' </summary>
    Private Function GetAllEntries() As Dictionary(Of String, Long)
        Dim Dic As New Dictionary(Of String, Long)
        Dim m_regkey As Microsoft.Win32.RegistryKey
        m_regkey = Registry.CurrentUser.OpenSubKey(m_RegPath_Items, False)
        If Not m_regkey Is Nothing Then
            Dim Values() As String
            Values = m_regkey.GetValueNames()
            For Each entry In Values
                Dim obj As Object
                obj = m_regkey.GetValue(entry, "")
                Try
                    Dim v As String = CStr(obj)
                    If IsNumeric(v) Then
                        If Not Dic.ContainsKey(entry) Then
                            Dic.Add(entry, CLng(v))
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            m_regkey.Close()
        End If
        Return Dic
    End Function

    ''' <summary>
    ''' Removes every value under the items key and leaves the key itself in place. Does nothing if
    ''' the key is absent.
    ''' </summary>
    Public Sub ClearEntries()
        Dim m_regkey As Microsoft.Win32.RegistryKey
        m_regkey = Registry.CurrentUser.OpenSubKey(m_RegPath_Items, True)
        If Not m_regkey Is Nothing Then
            Dim Values() As String
            Values = m_regkey.GetValueNames()
            For Each entry In Values
                m_regkey.DeleteValue(entry)
            Next
            m_regkey.Close()
        End If
    End Sub

    ''' <summary>
    ''' For each start key "group;id;s", looks up "group;id;e" and stores end minus start in ticks
    ''' under the start key. For example, a start of 1000 and an end of 51000 gives 50000 ticks,
    ''' which is 5 ms. Starts without a matching end are left out.
    ''' </summary>
    Public Function GetData() As Dictionary(Of String, Long)
        Dim retv As New Dictionary(Of String, Long)
        Dim alldata As Dictionary(Of String, Long) = GetAllEntries()
        For Each s As String In alldata.Keys
            If s.EndsWith(";s") Then
                Dim el As String = s.Replace(";s", ";e")
                If alldata.ContainsKey(el) Then
                    Dim lStart As Long = alldata.Item(s)
                    Dim ldif As Long = alldata.Item(el) - lStart
                    retv.Add(s, ldif)
                End If
            End If
        Next
        Return retv
    End Function

End Class

''' <summary>
''' Writes timing data for other processes to read: a global on/off switch and heartbeat in the main
''' key, group labels in TC_Groups, start/end/description entries in TC_Items, and per-group
''' heartbeats in TC_Heartbeat.
''' </summary>
Public Class clsTimingRegistryManager

    ''' <summary>
    ''' Cached result of the last CheckTCStatus. Is_TC_Active returns this value between refreshes.
    ''' </summary>
    Private ActivityStatus As Boolean
    ''' <summary>
    ''' Starts at 0 so that the first Is_TC_Active call always reads the registry.
    ''' </summary>
    Private LastRealActiveCheck_Ticks As Long = 0
    Private m_RandomGenerator As System.Random
    Public Sub New()
        'Verifizieren, daß alle notwendigen Keys in der Registry vorhanden sind
        TC_InitializeRegistry()

        'Zufallsgenerator initialisieren, der zur Indentifikation dient
        m_RandomGenerator = New System.Random

    End Sub
    Public Function Is_TC_Active() As Boolean
        ' 2,000,000 ticks of 100 ns is 0.2 seconds. Within that window the cached status is
        ' reused, so a change made by TC_Activate may take up to 0.2 seconds to show.
        If Now.Ticks - LastRealActiveCheck_Ticks > 2000000 Then
            CheckTCStatus()
        End If
        If Not ActivityStatus Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Active only when TC_Enabled is non-zero and the main TC_Heartbeat value is at most 10
    ''' seconds old. A missing key or value counts as inactive.
    ''' </summary>
    Private Sub CheckTCStatus()
        LastRealActiveCheck_Ticks = Now.Ticks
        ' Check Hauptschalter "TC_Enabled"
        Dim m_RegKey_Main As RegistryKey = Nothing
        m_RegKey_Main = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor", False)
        If m_RegKey_Main Is Nothing Then
            ActivityStatus = False
            Exit Sub
        End If
        If CInt(m_RegKey_Main.GetValue("TC_Enabled", 0)) = 0 Then
            ActivityStatus = False
            m_RegKey_Main.Close()
            Exit Sub
        End If

        ' Wenn Hauptschalter eingeschaltet: check - Wert "TC_Heartbeat"
        Dim TC_Heartbeat_TickCount As Long = CLng(m_RegKey_Main.GetValue("TC_Heartbeat", 0))
        ' Dividing tick counts by 10000 gives milliseconds, so 10000 here means 10 seconds. A
        ' heartbeat of "0", as seeded by TC_InitializeRegistry, gives a huge difference and
        ' therefore inactive.
        Dim diffTicks As Long = CLng((Now.Ticks - TC_Heartbeat_TickCount) / 10000)
        If diffTicks > 10000 Then
            ActivityStatus = False
        Else
            ActivityStatus = True
        End If
        m_RegKey_Main.Close()
    End Sub
    ''' <summary>
    ''' Stores the switch as the string "1" or "0", which CInt in CheckTCStatus converts back.
    ''' Enabling also refreshes the heartbeat so that the 10-second check passes right away.
    ''' </summary>
    Public Sub TC_Activate(enabled As Boolean)
        Dim m_RegKey_Main As RegistryKey = Nothing
        m_RegKey_Main = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor", True)
        If m_RegKey_Main Is Nothing Then
            ActivityStatus = False
            Exit Sub
        End If
        If enabled Then
            m_RegKey_Main.SetValue("TC_Enabled", "1", RegistryValueKind.String)
            TC_Heartbeat_Update()
        Else
            m_RegKey_Main.SetValue("TC_Enabled", "0", RegistryValueKind.String)
        End If
        m_RegKey_Main.Close()
    End Sub

    ''' <summary>
    ''' Writes the current DateTime ticks as a string into the main key's TC_Heartbeat value.
    ''' Something must call this at least every 10 seconds or timing entries stop being written.
    ''' </summary>
    Public Sub TC_Heartbeat_Update()
        Dim m_RegKey_Main As RegistryKey = Nothing
        m_RegKey_Main = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor", True)
        If m_RegKey_Main Is Nothing Then
            ActivityStatus = False
            Exit Sub
        End If
        Dim CT As Long = (Now.Ticks)
        m_RegKey_Main.SetValue("TC_Heartbeat", CStr(CT), RegistryValueKind.String)
        m_RegKey_Main.Close()
    End Sub

    ''' <summary>
    ''' Creates the main key with TC_Enabled and TC_Heartbeat set to "0" if they are missing, then
    ''' creates the TC_Groups, TC_Items and TC_Heartbeat subkeys. Existing values are kept. The main
    ''' key's TC_Heartbeat value and the TC_Heartbeat subkey are separate things that happen to
    ''' share a name.
    ''' </summary>
    Private Sub TC_InitializeRegistry()
        Dim m_RegKey As RegistryKey = Nothing
        m_RegKey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor", True)
        If m_RegKey Is Nothing Then
            m_RegKey = Registry.CurrentUser.CreateSubKey("Software\Telratro\sceye6\sceye_monitor")
            If m_RegKey Is Nothing Then
                GoTo error_exit
            End If
        End If
        If m_RegKey.GetValue("TC_Enabled") Is Nothing Then
            m_RegKey.SetValue("TC_Enabled", "0", RegistryValueKind.String)
        End If
        If m_RegKey.GetValue("TC_Heartbeat") Is Nothing Then
            m_RegKey.SetValue("TC_Heartbeat", "0", RegistryValueKind.String)
        End If
        m_RegKey.Close()

        m_RegKey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Groups", False)
        If m_RegKey Is Nothing Then
            m_RegKey = Registry.CurrentUser.CreateSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Groups")
            If m_RegKey Is Nothing Then
                GoTo error_exit
            End If
        End If
        m_RegKey.Close()

        m_RegKey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Items", False)
        If m_RegKey Is Nothing Then
            m_RegKey = Registry.CurrentUser.CreateSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Items")
            If m_RegKey Is Nothing Then
                GoTo error_exit
            End If
        End If
        m_RegKey.Close()

        m_RegKey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Heartbeat", False)
        If m_RegKey Is Nothing Then
            m_RegKey = Registry.CurrentUser.CreateSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Heartbeat")
            If m_RegKey Is Nothing Then
                GoTo error_exit
            End If
        End If
        m_RegKey.Close()
        Exit Sub
error_exit:
        ' Reached only when a key could neither be opened nor created. It shows a message box
        ' instead of throwing.
        MsgBox("Ein für die Zeitmessung erforderlicher Registry-Eintrag konnte in HKey_CU nicht erzeugt werden!")
    End Sub

    ''' <summary>
    ''' Returns "" without writing anything when timing is inactive. Otherwise it returns a random
    ''' identifier from 0 to 999999, which the caller must pass to CreateEndEntry and
    ''' CreateDescriptionEntry to form the matching "e" and "d" keys.
    ''' </summary>
    Public Function CreateStartEntry(GroupID As Integer) As String
        If Not Is_TC_Active() Then
            Return ""
        End If

        Dim Identifier As String = CStr(m_RandomGenerator.Next(1000000))
        ' For example, group 150 and identifier 42 give the value name "150;42;s", holding the
        ' current ticks.
        Dim key As String = CStr(GroupID) & ";" & Identifier & ";" & "s"
        Dim CT As Long = DateTime.Now.Ticks
        Dim m_regkey As Microsoft.Win32.RegistryKey
        m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Items", True)
        m_regkey.SetValue(key, CStr(CT), RegistryValueKind.String)
        m_regkey.Close()
        Return Identifier
    End Function
    ''' <summary>
    ''' Writes the end tick under "group;id;e", which GetData subtracts from the matching start
    ''' value.
    ''' </summary>
    Public Sub CreateEndEntry(GroupID As Integer, Identifier As String)
        If Not Is_TC_Active() Then
            Exit Sub
        End If
        Dim key As String = CStr(GroupID) & ";" & Identifier & ";" & "e"
        Dim CT As Long = DateTime.Now.Ticks
        Dim m_regkey As Microsoft.Win32.RegistryKey
        m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Items", True)
        m_regkey.SetValue(key, CStr(CT), RegistryValueKind.String)
        m_regkey.Close()
    End Sub
    ''' <summary>
    ''' The ";d" entry holds text, so GetAllEntries drops it unless the text happens to be numeric.
    ''' </summary>
    Public Sub CreateDescriptionEntry(GroupID As Integer, Identifier As String, Description As String)
        If Not Is_TC_Active() Then
            Exit Sub
        End If
        Dim key As String = CStr(GroupID) & ";" & Identifier & ";" & "d"
        Dim m_regkey As Microsoft.Win32.RegistryKey
        m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Items", True)
        m_regkey.SetValue(key, Description, RegistryValueKind.String)
        m_regkey.Close()
    End Sub

    ''' <summary>
    ''' Registers or overwrites a group label under its numeric ID. It does not check whether timing
    ''' is active, and it always returns True.
    ''' </summary>
    Public Function CreateGroup(GroupID As Integer, GroupLabel As String) As Boolean
        Dim m_regkey As Microsoft.Win32.RegistryKey
        m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Groups", True)
        m_regkey.SetValue(CStr(GroupID), GroupLabel, RegistryValueKind.String)
        m_regkey.Close()
        Return True
    End Function

    ''' <summary>
    ''' Per-group heartbeat stored in the TC_Heartbeat subkey. It is separate from the main-key
    ''' value that CheckTCStatus reads.
    ''' </summary>
    Public Sub Heartbeat(GroupID As Integer)
        If Not Is_TC_Active() Then
            Exit Sub
        End If
        Dim CT As Long = DateTime.Now.Ticks
        Dim m_regkey As Microsoft.Win32.RegistryKey
        m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Heartbeat", True)
        m_regkey.SetValue(CStr(GroupID), CStr(CT), RegistryValueKind.String)
        m_regkey.Close()
    End Sub

#Region "Setup-Interface"
    ''' <summary>
    ''' If no groups exist yet, seeds group "100" and re-reads the names, so the result is never
    ''' empty when the key exists.
    ''' </summary>
    Public Function ReadGroups() As String()
        Dim m_regkey As Microsoft.Win32.RegistryKey = Nothing
        m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Groups", True)
        If m_regkey Is Nothing Then
            Beep()
        End If
        Dim bekannte_gruppen() As String = m_regkey.GetValueNames()
        If bekannte_gruppen.GetLength(0) = 0 Then
            m_regkey.SetValue("100", "DocsAndPages", RegistryValueKind.String)
            bekannte_gruppen = m_regkey.GetValueNames()
        End If
        m_regkey.Close()
        Return bekannte_gruppen
    End Function
    Public Function ReadGroupLabel(ID As String) As String
        Dim m_regkey As Microsoft.Win32.RegistryKey
        m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Groups", False)
        If m_regkey Is Nothing Then
            Beep()
        End If
        Dim retv As String = CStr(m_regkey.GetValue(ID, ""))
        m_regkey.Close()
        Return retv
    End Function
    ''' <summary>
    ''' Returns whether TC_Items held any values. When there are more than 500, all of them are
    ''' deleted, but the result still comes from the count read before the purge, so it returns
    ''' True.
    ''' </summary>
    Public Function EntriesAvailable() As Boolean
        'Tabelle mit Ereignissen leeren
        Dim m_regkey As Microsoft.Win32.RegistryKey = Nothing
        m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Items", False)
        If m_regkey Is Nothing Then
            Return False
        End If
        Dim vcount As Integer = m_regkey.ValueCount
        m_regkey.Close()
        If vcount > 500 Then
            m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Items", True)
            Dim Values() As String
            Values = m_regkey.GetValueNames()
            For Each entry In Values
                m_regkey.DeleteValue(entry)
            Next
            m_regkey.Close()
        End If
        If vcount > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Reads the first value the registry enumerates and deletes it, so repeated calls drain
    ''' TC_Items one entry at a time. At least one value must exist; check EntriesAvailable first.
    ''' </summary>
    Public Function GetFirstEntry(ByRef Key As String, ByRef Value As String) As Boolean

        Dim m_regkey As Microsoft.Win32.RegistryKey = Nothing
        m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Items", True)
        Dim Values() As String
        Values = m_regkey.GetValueNames()
        Key = Values(0)
        Value = CStr(m_regkey.GetValue(Key))
        m_regkey.DeleteValue(Key)
        m_regkey.Close()
        Return True
    End Function
    ''' <summary>
    ''' The count is the valid upper bound (exclusive) for the index passed to GetHeartBeat.
    ''' </summary>
    Public Function HeartBeatsCount() As Integer
        Dim m_regkey As Microsoft.Win32.RegistryKey
        m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Heartbeat", False)
        Dim vcount As Integer = m_regkey.ValueCount
        m_regkey.Close()
        Return vcount
    End Function

    ''' <summary>
    ''' The index is into the registry's current enumeration of value names, so it can refer to a
    ''' different group after values are added or deleted.
    ''' </summary>
    Public Sub GetHeartBeat(index As Integer, ByRef GroupID As String, ByRef HeartBeatTick As Long)
        Dim m_regkey As Microsoft.Win32.RegistryKey = Nothing
        m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Heartbeat", False)
        Dim GroupIDs() As String
        GroupIDs = m_regkey.GetValueNames()
        GroupID = GroupIDs(index)
        HeartBeatTick = CLng(m_regkey.GetValue(GroupID))
        m_regkey.Close()
    End Sub

    Public Sub DeleteHeartBeat(GroupID As String)
        Dim m_regkey As Microsoft.Win32.RegistryKey = Nothing
        m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Heartbeat", True)
        m_regkey.DeleteValue(GroupID)
        m_regkey.Close()
    End Sub

#End Region

    ''' <summary>Timing groups of the scan path (TC_Groups IDs).</summary>
    Public Enum enumStartEntries
        ''' <summary>
        ''' Group 150 matches the "HandleNotifyImageReady" label that InitRegistry_Autoscan seeds.
        ''' 151 is not seeded there.
        ''' </summary>
        mainLoadImage = 150
        mainAddToAutistaCreate = 151
    End Enum

    ''' <summary>
    ''' Seeds the full set of group labels only when group "100" is missing or empty. Existing
    ''' labels are left untouched otherwise. Does nothing if TC_Groups does not exist.
    ''' </summary>
    Public Sub InitRegistry_Autoscan()
        Dim m_regkey As Microsoft.Win32.RegistryKey = Nothing
        m_regkey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye6\sceye_monitor\TC_Groups", True)
        If Not m_regkey Is Nothing Then

            'Timinggruppen initialisieren
            Dim obj As Object
            obj = m_regkey.GetValue("100")
            Dim vorhanden As Boolean = False
            If obj Is Nothing Then
                vorhanden = True
            Else
                If CStr(obj).Length = 0 Then
                    vorhanden = True
                End If
            End If
            ' True here means "100" was absent or blank, which is the case that needs seeding.
            If vorhanden Then
                m_regkey.SetValue("100", "DocsAndPages")
                m_regkey.SetValue("101", "Form_New")
                m_regkey.SetValue("102", "SwitchGUI")
                m_regkey.SetValue("103", "InitializeComponent Designer")
                m_regkey.SetValue("104", "ResizeForm")
                m_regkey.SetValue("105", "Create MultiDok")

                m_regkey.SetValue("110", "MultiDok::RebuildDokList")
                m_regkey.SetValue("111", "MultiDok::FillView")
                m_regkey.SetValue("112", "MultiDok::CreateMultiDokItem")

                m_regkey.SetValue("120", "InitCam")
                m_regkey.SetValue("121", "InitCameraExt")
                m_regkey.SetValue("122", "StartLive")

                m_regkey.SetValue("150", "HandleNotifyImageReady")

                m_regkey.SetValue("400", "DocsAndPages Test")
                m_regkey.SetValue("401", "A")
                m_regkey.SetValue("402", "B")
                m_regkey.SetValue("403", "C")
                m_regkey.SetValue("404", "D")
                m_regkey.SetValue("405", "E")
                m_regkey.SetValue("406", "F")
                m_regkey.SetValue("407", "G")
                m_regkey.SetValue("408", "H")
                m_regkey.SetValue("409", "I")
                m_regkey.SetValue("410", "J")
                m_regkey.SetValue("411", "K")
            End If
            m_regkey.Close()

        End If


    End Sub

End Class
