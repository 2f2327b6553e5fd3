' Loads interface texts from a ".lng" file of "key: text" lines, read as UTF-16, into a dictionary
' keyed by the trimmed, upper-cased key. A language file is looked for first in a machine-wide
' folder under common application data, then in the folder given to the constructor. LoadLanguage
' has to run before GetText can return anything but its default, and it falls back to "English"
' when the named file is absent. When generation is switched on, keys that are not found are
' appended to a "_new.lng" file. Language lists come from file names in both folders; the server
' list is filled by whoever handles QueryServerLanguageList.
Imports System.IO
Imports System.Collections.Generic


Namespace Telratro
Public Class ClsLanguage
    Private m_strLanguageFileFolder As String
    Private m_strSelectedLanguage As String
    Private m_strAlternativePath As String
    Private m_iSerialNumber As Integer
    Private m_iCamType As Integer
    ''' <summary>
    ''' Filled only by LoadLanguageFile; its keys are always upper case, so direct lookups must
    ''' upper-case too.
    ''' </summary>
    Public m_LanguageDictionary As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Public Event Info(ByVal InfoString As String)
    ''' <summary>
    ''' Handlers add names to the list passed ByRef; the class itself never fills it.
    ''' </summary>
    Public Event QueryServerLanguageList(ByRef aList As List(Of String))
    ''' <summary>
    ''' When True, each GetText miss appends the key to the "_new.lng" file.
    ''' </summary>
    Public m_bGenerateLngFile As Boolean

    Sub SetProgData(iSerialNumber As Integer, iCamType As Integer)
        m_iSerialNumber = iSerialNumber
        m_iCamType = iCamType
    End Sub

    Public ReadOnly Property GetCurrentLanguageName() As String
        Get
            Return m_strSelectedLanguage
        End Get
    End Property

    ''' <summary>
    ''' Deletes the machine-wide folder with its contents, then recreates it empty. It returns True
    ''' when the delete step did not throw, including when the folder was absent. A failure while
    ''' recreating is discarded and does not change the result.
    ''' </summary>
    Public Function CleanUpDownloadedLngFiles() As Boolean
        CleanUpDownloadedLngFiles = False
        Try
            If Directory.Exists(m_strAlternativePath) Then
                Directory.Delete(m_strAlternativePath, True)
            End If
            CleanUpDownloadedLngFiles = True

        Catch ex As Exception

        End Try
        Try
            Directory.CreateDirectory(m_strAlternativePath)
        Catch ex As Exception

        End Try

    End Function

    Function UpdateLanguage(ByVal strLanguage As String) As Integer
        Return -1
    End Function


    ''' <summary>
    ''' Prefers a file in the machine-wide folder. Otherwise it returns the language-folder path
    ''' without checking that it exists, e.g. "German" gives "&lt;folder&gt;\German.lng". If the
    ''' parameterless constructor was used, that folder is Nothing and the path becomes
    ''' "\German.lng".
    ''' </summary>
    Private Function GetLanguagePath(ByVal strSelectedLanguage As String) As String
        GetLanguagePath = ""
        Dim strFilePath As String = m_strAlternativePath
        If File.Exists(strFilePath & "\" & strSelectedLanguage & ".lng") Then
            GetLanguagePath = strFilePath & "\" & strSelectedLanguage & ".lng"
        Else
            GetLanguagePath = m_strLanguageFileFolder & "\" & strSelectedLanguage & ".lng"
        End If
    End Function

    Private Function LoadLanguageFile() As Boolean
        LoadLanguageFile = False
        Dim i As Integer
        Dim iEntryCounter As Integer
        Dim iSplitterPos As Integer
        Dim LanguageLine As String
        Dim splitArray(1) As String
        Dim splitChar As Char = ":"
        Dim strFilePath As String = GetLanguagePath(m_strSelectedLanguage)

        ' The dictionary is cleared only when the file exists, so a failed load leaves the
        ' previous entries in place.
        If File.Exists(strFilePath) Then
            m_LanguageDictionary.Clear()
            Using sr As StreamReader = New StreamReader(strFilePath, System.Text.Encoding.Unicode)
                While sr.EndOfStream = False
                    LanguageLine = sr.ReadLine()
                    If LanguageLine.Length > 0 Then
                        iSplitterPos = 0
                        ' Lines without a colon are skipped but still counted. The key is the text
                        ' before the first colon and the value is everything after it, so "SAVE :
                        ' Save: now" gives key "SAVE" and value "Save: now".
                        If LanguageLine.Contains(":") Then
                            iSplitterPos = LanguageLine.IndexOf(":")
                            splitArray(0) = LanguageLine.Substring(0, iSplitterPos)
                            splitArray(1) = LanguageLine.Substring(iSplitterPos + 1)
                            Try
                                ' A key that repeats after trimming and upper-casing makes Add
                                ' throw; a message box is shown and the first value is kept.
                                m_LanguageDictionary.Add(splitArray(0).Trim.ToUpper, splitArray(1).Trim)
                            Catch ex As Exception
                                MsgBox("Error reading lng file: " & splitArray(0) & vbCrLf & ex.Message)
                            End Try
                        End If
                        iEntryCounter += 1
                    End If
                End While
                sr.Close()
            End Using
            RaiseEvent Info("language file loaded: " & strFilePath & " (" & iEntryCounter & " entries)")
            LoadLanguageFile = True
        Else
            RaiseEvent Info("language file not found: " & strFilePath)
        End If

    End Function

    ''' <summary>
    ''' If the named file is missing, it switches to "English". If that file is missing too, the
    ''' name stays "English" and the old dictionary contents remain.
    ''' </summary>
    Sub LoadLanguage(ByVal LanguageName As String)
        m_strSelectedLanguage = LanguageName
        If LoadLanguageFile() = False Then
            m_strSelectedLanguage = "English"
            LoadLanguageFile()
        End If
    End Sub

    ''' <summary>
    ''' The lookup is case-insensitive because the key is upper-cased. On a miss it returns
    ''' strDefault, which is empty unless given.
    ''' </summary>
    Function GetText(ByVal TextKey As String, Optional ByVal strDefault As String = "") As String
        GetText = ""
        Dim strText As String = Nothing
        If m_LanguageDictionary.TryGetValue(TextKey.ToUpper, strText) Then
            GetText = m_LanguageDictionary(TextKey.ToUpper)
        Else
            RaiseEvent Info("language file entry not found: " & TextKey)
            If m_bGenerateLngFile Then
                WriteToLngFile(TextKey)
            End If
            GetText = strDefault
        End If
    End Function

    ''' <summary>
    ''' Appends "key : " with the key as passed, not upper-cased, to the language folder rather than
    ''' the machine-wide one. Every miss appends again, so repeated lookups add duplicate lines.
    ''' </summary>
    Private Sub WriteToLngFile(ByVal strTextKey As String)
        Dim strFilePath As String = m_strLanguageFileFolder & "\" & m_strSelectedLanguage & "_new.lng"
        Dim sw As New StreamWriter(strFilePath, True, System.Text.Encoding.Unicode)
        sw.WriteLine(strTextKey + " : ")
        sw.Close()
    End Sub

    ''' <summary>
    ''' Leaves the language folder unset, so GetLocalLanguageList and fallback paths work without it
    ''' only partly. Errors from CreateDirectory propagate to the caller.
    ''' </summary>
    Public Sub New()
        m_strAlternativePath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Telratro\Sceye5th"
        If Not Directory.Exists(m_strAlternativePath) Then
            Directory.CreateDirectory(m_strAlternativePath)
        End If
    End Sub

    Public Sub New(ByVal LanguageFileFolder As String)
        m_strLanguageFileFolder = LanguageFileFolder
        m_strAlternativePath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Telratro\Sceye5th"
        If Not Directory.Exists(m_strAlternativePath) Then
            Directory.CreateDirectory(m_strAlternativePath)
        End If
    End Sub

    ''' <summary>
    ''' Names from both folders are lower-cased, stripped of ".lng", merged without duplicates and
    ''' sorted, so "German.lng" and "german.lng" yield a single "german".
    ''' </summary>
    Public Function GetLocalLanguageList() As List(Of String)
        GetLocalLanguageList = New List(Of String)
        Dim i As Integer
        Dim strLanguage As String
        Dim strFilename As String
        Dim strAlternative As String
        Dim strAlternativeFilename As String
        ' Directory.GetFiles throws if the language folder is unset or does not exist.
        Dim strLngFiles As String() = Directory.GetFiles(m_strLanguageFileFolder, "*.lng")
        For Each file As String In strLngFiles
            strFilename = GetFilenameOnly(file)
            If strFilename.Trim.Length > 0 Then
                strFilename = strFilename.ToLower
                strFilename = strFilename.Replace(".lng", "")
                If Not GetLocalLanguageList.Contains(strFilename) Then
                    GetLocalLanguageList.Add(strFilename)
                End If
            End If
        Next

        If Directory.Exists(m_strAlternativePath) Then
            Dim strAlternativeLngFiles As String() = Directory.GetFiles(m_strAlternativePath, "*.lng")
            For Each file As String In strAlternativeLngFiles
                strAlternativeFilename = GetFilenameOnly(file)
                If strAlternativeFilename.Trim.Length > 0 Then
                    strAlternativeFilename = strAlternativeFilename.ToLower
                    strAlternativeFilename = strAlternativeFilename.Replace(".lng", "")
                    If Not GetLocalLanguageList.Contains(strAlternativeFilename) Then
                        GetLocalLanguageList.Add(strAlternativeFilename)
                    End If
                End If
            Next
        End If

        GetLocalLanguageList.Sort()
    End Function

    ''' <summary>
    ''' Without any handler, the result is an empty list.
    ''' </summary>
    Public Function GetServerLanguageList() As List(Of String)
        GetServerLanguageList = New List(Of String)
        RaiseEvent QueryServerLanguageList(GetServerLanguageList)
    End Function

    ''' <summary>
    ''' Returns the text after the last backslash, or "" when there is no backslash or the path ends
    ''' with one; callers skip empty results.
    ''' </summary>
    Private Function GetFilenameOnly(ByVal strFullFilename As String) As String
        GetFilenameOnly = ""
        If strFullFilename.Contains("\") Then
            Dim iPos As Integer = strFullFilename.LastIndexOf("\")
            If Not (iPos + 1 >= strFullFilename.Length) Then
                GetFilenameOnly = strFullFilename.Substring(iPos + 1)
            End If
        End If
    End Function



End Class
End Namespace
