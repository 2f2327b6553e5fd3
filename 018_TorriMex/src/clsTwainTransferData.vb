' Holds four integer values and three strings and persists them either under a registry key in
' HKEY_CURRENT_USER or as settings.json in a folder. UseRegistry picks the store on each Load and
' Save, so it must be set before either is called. For the file store, GetProgramDataPath finds
' the folder from the first of three config.json locations that exists, or else uses a fixed
' folder under PROGRAMDATA, and caches the result for later calls. Every load and save tries up to
' ten times with a growing pause and swallows all errors, so a failure shows only as fields that
' did not change.
Imports log4net
Imports Newtonsoft.Json
Imports System.Text

Public Class clsTwainTransferData

    ''' <summary>
    ''' Used only by GetProgramDataPath, which logs the order in which config files are searched and
    ''' the folder it finally chose.
    ''' </summary>
    Public Shared ReadOnly gLog As ILog = LogManager.GetLogger(GetType(clsTwainTransferData))

#Region "Private Member"
    ''' <summary>
    ''' The four integer fields are written to the registry as strings and to JSON as numbers.
    ''' Loading converts them back implicitly, so a stored value that is not a number makes that
    ''' load attempt throw and retry.
    ''' </summary>
    Private m_iKeepAlive As Integer = 0
    Private m_iAbortGUI As Integer = 0
    Private m_iUserAbort As Integer = 0
    Private m_iTransferReady As Integer = 0
    Private m_strTransferFolder As String = ""
    Private m_strTransferGUIPath As String = ""
    Private m_strTransferGUIParameter As String = ""
    ''' <summary>
    ''' Chooses the store in Load and Save. It is not saved itself, so the caller must set it the
    ''' same way every time.
    ''' </summary>
    Private m_bUseRegistry As Boolean = False
    ''' <summary>
    ''' Holds the folder resolved by GetProgramDataPath, not a file path. Empty means it has not
    ''' been resolved yet; once a non-empty value is stored, it is returned without looking at the
    ''' disk again.
    ''' </summary>
    Private m_strConfigPath As String = ""

#End Region

#Region "Properties"

    Public Property KeepAlive As Integer
        Get
            Return m_iKeepAlive
        End Get
        Set(value As Integer)
            m_iKeepAlive = value
        End Set
    End Property

    Public Property UserAbort As Integer
        Get
            Return m_iUserAbort
        End Get
        Set(value As Integer)
            m_iUserAbort = value
        End Set
    End Property

    Public Property AbortGUI As Integer
        Get
            Return m_iAbortGUI
        End Get
        Set(value As Integer)
            m_iAbortGUI = value
        End Set
    End Property

    Public Property TransferReady As Integer
        Get
            Return m_iTransferReady
        End Get
        Set(value As Integer)
            m_iTransferReady = value
        End Set
    End Property

    Public Property TransferFolder As String
        Get
            Return m_strTransferFolder
        End Get
        Set(value As String)
            m_strTransferFolder = value
        End Set
    End Property

    Public Property TransferGUIPath As String
        Get
            Return m_strTransferGUIPath
        End Get
        Set(value As String)
            m_strTransferGUIPath = value
        End Set
    End Property

    Public Property TransferGUIParameter As String
        Get
            Return m_strTransferGUIParameter
        End Get
        Set(value As String)
            m_strTransferGUIParameter = value
        End Set
    End Property

    Public Property UseRegistry As Boolean
        Get
            Return m_bUseRegistry
        End Get
        Set(value As Boolean)
            m_bUseRegistry = value
        End Set
    End Property
#End Region

#Region "Security Functions"

    ''' <summary>
    ''' Gives the built-in Users group full control through two rules. The first applies to the
    ''' directory itself and replaces any Allow rule that group already has there. The second is
    ''' inherit-only, so it reaches subfolders and files but not the directory. Both rules change
    ''' only the in-memory ACL until the final SetAccessControl call.
    ''' </summary>
    Private Sub SetFullAccessOnDirectory(strPath As String)
        Dim fileSystemRights As System.Security.AccessControl.FileSystemRights = System.Security.AccessControl.FileSystemRights.FullControl
        Dim sid As System.Security.Principal.SecurityIdentifier = New System.Security.Principal.SecurityIdentifier(System.Security.Principal.WellKnownSidType.BuiltinUsersSid, Nothing)

        Dim fsar As System.Security.AccessControl.FileSystemAccessRule = New System.Security.AccessControl.FileSystemAccessRule(sid, fileSystemRights, System.Security.AccessControl.InheritanceFlags.None, System.Security.AccessControl.PropagationFlags.NoPropagateInherit, System.Security.AccessControl.AccessControlType.Allow)

        ' Das aktuelle Access Control Objekt ermitteln 
        Dim accessControl As System.Security.AccessControl.DirectorySecurity
        Dim dirinfo As New System.IO.DirectoryInfo(strPath)
        accessControl = dirinfo.GetAccessControl(System.Security.AccessControl.AccessControlSections.Access)
        ' Das Rechteobjekt modifizieren 
        Dim modified As Boolean
        accessControl.ModifyAccessRule(System.Security.AccessControl.AccessControlModification.Set, fsar, modified)

        ' Schritt 2: gleichen R-Eintrag für Unterverzeichnisse 
        fsar = New System.Security.AccessControl.FileSystemAccessRule(sid, fileSystemRights, System.Security.AccessControl.InheritanceFlags.ContainerInherit Or System.Security.AccessControl.InheritanceFlags.ObjectInherit, System.Security.AccessControl.PropagationFlags.InheritOnly, System.Security.AccessControl.AccessControlType.Allow)

        ' Das Rechteobjekt modifizieren 

        accessControl.ModifyAccessRule(System.Security.AccessControl.AccessControlModification.Add, fsar, modified)

        ' Anschließend ACL neu setzen 
        dirinfo.SetAccessControl(accessControl)
    End Sub

#End Region

    ''' <summary>
    ''' Resets every field to the value its declaration already gives: zero flags, empty strings,
    ''' the file store and an unresolved folder.
    ''' </summary>
    Public Sub New()
        m_iKeepAlive = 0
        m_iAbortGUI = 0
        m_iUserAbort = 0
        m_iTransferReady = 0
        m_strTransferFolder = ""
        m_strTransferGUIParameter = ""
        m_strTransferGUIPath = ""
        m_bUseRegistry = False
        m_strConfigPath = ""
    End Sub

    ''' <summary>
    ''' Returns the folder that holds settings.json. Only the first config.json that exists is read.
    ''' If that file cannot be parsed or has no TransferFolder, the later locations are not tried
    ''' and the default folder is used.
    ''' </summary>
    Public Function GetProgramDataPath() As String

        ' A non-empty folder stored by an earlier call is returned here, which skips both the file
        ' search and its log lines.
        If m_strConfigPath.Length > 0 Then
            Return m_strConfigPath
        End If

        Dim strOverwrittenTransferFolder As String = ""

        Dim strUserConfigPath As String = System.Environment.GetEnvironmentVariable("APPDATA") & "\LandatorTwainAutofeed\config.json"
        Dim strProgramDataConfigPath As String = System.Environment.GetEnvironmentVariable("PROGRAMDATA") & "\LandatorTwainAutofeed\config.json"
        Dim strWinSysRootConfigPath As String = System.Environment.GetEnvironmentVariable("SYSTEMROOT") & "\twain_32\landator6_Twain\LandatorTwain2_Autista_config.json"

        gLog.Info("Es wird nach einer config.json Datei gesucht, die das Standard-Verzeichnis zur Übergabe von Scans ändert.")
        gLog.Info("Folgende Verzeichnisse werden der Reihenfolge nach geprüft: ")
        gLog.Info(strUserConfigPath)
        gLog.Info(strProgramDataConfigPath)
        gLog.Info(strWinSysRootConfigPath)

        ' The ElseIf chain picks a file because it exists, not because it is valid. Any exception
        ' while reading or parsing is swallowed and leaves the folder empty, which leads to the
        ' default below.
        If System.IO.File.Exists(strUserConfigPath) Then
            Try
                Dim strConfigText As String = System.IO.File.ReadAllText(strUserConfigPath)

                Using oJsonReader As JsonReader = New JsonTextReader(New IO.StringReader(strConfigText))
                    Dim oJsonSerializer As JsonSerializer = New JsonSerializer()
                    Dim oJsonData As Newtonsoft.Json.Linq.JObject = oJsonSerializer.Deserialize(oJsonReader)

                    ' A missing TransferFolder key yields Nothing, which IsNullOrEmpty below
                    ' treats like an empty value.
                    strOverwrittenTransferFolder = oJsonData.GetValue("TransferFolder")
                End Using
            Catch ex As Exception
            End Try
        ElseIf System.IO.File.Exists(strProgramDataConfigPath) Then
            Try
                Dim strConfigText As String = System.IO.File.ReadAllText(strProgramDataConfigPath)

                Using oJsonReader As JsonReader = New JsonTextReader(New IO.StringReader(strConfigText))
                    Dim oJsonSerializer As JsonSerializer = New JsonSerializer()
                    Dim oJsonData As Newtonsoft.Json.Linq.JObject = oJsonSerializer.Deserialize(oJsonReader)

                    strOverwrittenTransferFolder = oJsonData.GetValue("TransferFolder")
                End Using
            Catch ex As Exception
            End Try

        ElseIf System.IO.File.Exists(strWinSysRootConfigPath) Then
            Try
                Dim strConfigText As String = System.IO.File.ReadAllText(strWinSysRootConfigPath)

                Using oJsonReader As JsonReader = New JsonTextReader(New IO.StringReader(strConfigText))
                    Dim oJsonSerializer As JsonSerializer = New JsonSerializer()
                    Dim oJsonData As Newtonsoft.Json.Linq.JObject = oJsonSerializer.Deserialize(oJsonReader)

                    strOverwrittenTransferFolder = oJsonData.GetValue("TransferFolder")
                End Using
            Catch ex As Exception
            End Try
        End If

        If Not String.IsNullOrEmpty(strOverwrittenTransferFolder) Then

            ' Only %TEMP%, %USERPROFILE% and %APPDATA% are expanded, and the match is
            ' case-sensitive. For example, "%TEMP%\Scans" with TEMP set to C:\Temp becomes
            ' C:\Temp\Scans, while "%temp%\Scans" stays as written.
            If strOverwrittenTransferFolder.Contains("%TEMP%") Then
                strOverwrittenTransferFolder = strOverwrittenTransferFolder.Replace("%TEMP%", System.Environment.GetEnvironmentVariable("TEMP"))
            End If

            If strOverwrittenTransferFolder.Contains("%USERPROFILE%") Then
                strOverwrittenTransferFolder = strOverwrittenTransferFolder.Replace("%USERPROFILE%", System.Environment.GetEnvironmentVariable("USERPROFILE"))
            End If
            If strOverwrittenTransferFolder.Contains("%APPDATA%") Then
                strOverwrittenTransferFolder = strOverwrittenTransferFolder.Replace("%APPDATA%", System.Environment.GetEnvironmentVariable("APPDATA"))
            End If
        Else
            ' No usable TransferFolder was found, so a fixed folder under PROGRAMDATA is used.
            strOverwrittenTransferFolder = System.Environment.GetEnvironmentVariable("PROGRAMDATA")
            strOverwrittenTransferFolder = strOverwrittenTransferFolder & "\\Telratro\\LandatorService\\Twain"
        End If

        m_strConfigPath = strOverwrittenTransferFolder

        gLog.Info("Folgendes Verzeichnis wird für die Übergabe verwendet:")
        gLog.Info(strOverwrittenTransferFolder)

        Return strOverwrittenTransferFolder
    End Function

    ''' <summary>
    ''' On the file path, the folder is resolved and cached before settings.json is read from it.
    ''' </summary>
    Public Sub Load()
        If m_bUseRegistry Then
            Load_Registry()
        Else
            Dim strBasefolder As String = GetProgramDataPath()
            Load_Filesystem(strBasefolder)
        End If
    End Sub

    Public Sub Save()
        If m_bUseRegistry Then
            Save_Registry()
        Else
            Save_Filesystem()
        End If
    End Sub

    ''' <summary>
    ''' Writes every field except UseRegistry as a REG_SZ string. OpenSubKey does not create the
    ''' key, so if the key is absent all ten attempts fail and the method returns with nothing
    ''' written.
    ''' </summary>
    Private Sub Save_Registry()
        Dim bSuccess As Boolean = False
        ' All four store methods use this retry pattern. After a failed attempt iTry the code
        ' waits 100*(iTry+1) ms, so ten failures sleep 100+200+…+1000 = 5500 ms in total. After a
        ' success the remaining iterations do nothing.
        For iTry As Integer = 0 To 9 Step 1
            If bSuccess = False And iTry < 10 Then
                Try
                    Dim rdKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Telratro\landator6\Twain\AutoFeed", True)
                    If Not rdKey Is Nothing Then
                        rdKey.SetValue("KeepAlive", CStr(m_iKeepAlive), Microsoft.Win32.RegistryValueKind.String)
                        rdKey.SetValue("UserAbort", CStr(m_iUserAbort), Microsoft.Win32.RegistryValueKind.String)
                        rdKey.SetValue("AbortGUI", CStr(m_iAbortGUI), Microsoft.Win32.RegistryValueKind.String)
                        rdKey.SetValue("TransferReady", CStr(m_iTransferReady), Microsoft.Win32.RegistryValueKind.String)
                        rdKey.SetValue("TransferFolder", m_strTransferFolder, Microsoft.Win32.RegistryValueKind.String)
                        rdKey.SetValue("TransferGUIPath", m_strTransferGUIPath, Microsoft.Win32.RegistryValueKind.String)
                        ' This is written as TransferGuiParameter while Load_Registry reads
                        ' TransferGUIParameter. Registry value names ignore case, so both refer to
                        ' the same value.
                        rdKey.SetValue("TransferGuiParameter", m_strTransferGUIParameter, Microsoft.Win32.RegistryValueKind.String)
                        rdKey.Close()
                        bSuccess = True

                    End If
                Catch ex As Exception
                    bSuccess = False
                End Try
                If bSuccess = False Then
                    System.Threading.Thread.Sleep(100 * (iTry + 1))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the seven values as an indented JSON object to settings.json in the resolved folder.
    ''' The folder is not created here, so if it is missing every attempt throws and the write is
    ''' given up after the retries.
    ''' </summary>
    Private Sub Save_Filesystem()
        Dim bSuccess As Boolean = False
        For iTry As Integer = 0 To 9 Step 1
            If bSuccess = False And iTry < 10 Then
                Try

                    Dim strJsonResult As StringBuilder = New StringBuilder()
                    Using oJsonWriter As JsonWriter = New JsonTextWriter(New IO.StringWriter(strJsonResult))
                        oJsonWriter.Formatting = Formatting.Indented
                        oJsonWriter.WriteStartObject()
                        oJsonWriter.WritePropertyName("KeepAlive")
                        oJsonWriter.WriteValue(m_iKeepAlive)
                        oJsonWriter.WritePropertyName("AbortGUI")
                        oJsonWriter.WriteValue(m_iAbortGUI)
                        oJsonWriter.WritePropertyName("UserAbort")
                        oJsonWriter.WriteValue(m_iUserAbort)
                        oJsonWriter.WritePropertyName("TransferReady")
                        oJsonWriter.WriteValue(m_iTransferReady)
                        oJsonWriter.WritePropertyName("TransferFolder")
                        oJsonWriter.WriteValue(m_strTransferFolder)
                        oJsonWriter.WritePropertyName("TransferGUIPath")
                        oJsonWriter.WriteValue(m_strTransferGUIPath)
                        oJsonWriter.WritePropertyName("TransferGUIParameter")
                        oJsonWriter.WriteValue(m_strTransferGUIParameter)
                        oJsonWriter.WriteEndObject()
                    End Using
                    ' WriteAllText replaces any existing settings.json completely.
                    System.IO.File.WriteAllText(GetProgramDataPath() & "\\settings.json", strJsonResult.ToString())
                    bSuccess = True
                Catch ex As Exception
                    bSuccess = False
                End Try
                If bSuccess = False Then
                    System.Threading.Thread.Sleep(100 * (iTry + 1))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads the same key without write access. Absent values default to "0" or an empty string. A
    ''' missing key counts as a failure, so all ten attempts run and the fields keep their earlier
    ''' values.
    ''' </summary>
    Private Sub Load_Registry()
        Dim bSuccess As Boolean = False
        For iTry As Integer = 0 To 9 Step 1
            If bSuccess = False And iTry < 10 Then
                Try
                    Using rdKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Telratro\landator6\Twain\AutoFeed", False)
                    If Not rdKey Is Nothing Then
                        Dim strKeepAlive As String = rdKey.GetValue("KeepAlive", "0").ToString()
                        Dim strAbortGUI As String = rdKey.GetValue("AbortGUI", "0").ToString()
                        Dim strUserAbort As String = rdKey.GetValue("UserAbort", "0").ToString()
                        Dim strTransferReady As String = rdKey.GetValue("TransferReady", "0").ToString()
                        Dim strTransferFolder As String = rdKey.GetValue("TransferFolder", "")
                        Dim strTransferGUIPath As String = rdKey.GetValue("TransferGUIPath", "")
                        Dim strTransferGuiParameter As String = rdKey.GetValue("TransferGUIParameter", "")

                        ' The String-to-Integer conversions happen one at a time. If, say,
                        ' AbortGUI holds text that is not a number, KeepAlive has already been
                        ' updated when the exception starts the next attempt.
                        m_iKeepAlive = strKeepAlive
                        m_iAbortGUI = strAbortGUI
                        m_iUserAbort = strUserAbort
                        m_iTransferReady = strTransferReady
                        m_strTransferFolder = strTransferFolder
                        m_strTransferGUIParameter = strTransferGuiParameter
                        m_strTransferGUIPath = strTransferGUIPath
                        rdKey.Close()
                        bSuccess = True

                    End If
                    End Using
                Catch ex As Exception
                End Try
                If bSuccess = False Then
                    System.Threading.Thread.Sleep(100 * (iTry + 1))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads settings.json from the resolved folder back into the fields. A missing file counts as
    ''' a failure and is retried, so loading before any Save waits about 5.5 seconds and leaves the
    ''' fields as they were.
    ''' </summary>
    Private Sub Load_Filesystem(strBaseFolder As String)
        Dim bSuccess As Boolean = False
        For iTry As Integer = 0 To 9 Step 1
            If bSuccess = False And iTry < 10 Then
                Try
                    ' Existence is checked under strBaseFolder but the read uses
                    ' GetProgramDataPath(). Load passes that same cached value, so both name the
                    ' same file.
                    If System.IO.File.Exists(strBaseFolder & "\\settings.json") Then
                        Dim strConfigText As String = System.IO.File.ReadAllText(GetProgramDataPath() & "\\settings.json")
                        Using oJsonReader As JsonReader = New JsonTextReader(New IO.StringReader(strConfigText))
                            Dim oJsonSerializer As JsonSerializer = New JsonSerializer()
                            Dim oJsonData As Newtonsoft.Json.Linq.JObject = oJsonSerializer.Deserialize(oJsonReader)


                            ' Each key read with ToString must be present. GetValue returns
                            ' Nothing for a missing key, and ToString on it throws, which ends
                            ' this attempt after the earlier fields were already assigned.
                            m_iKeepAlive = oJsonData.GetValue("KeepAlive").ToString()
                            m_iAbortGUI = oJsonData.GetValue("AbortGUI").ToString()
                            m_iTransferReady = oJsonData.GetValue("TransferReady").ToString()
                            m_iUserAbort = oJsonData.GetValue("UserAbort").ToString()
                            m_strTransferFolder = oJsonData.GetValue("TransferFolder").ToString()
                            m_strTransferGUIParameter = oJsonData.GetValue("TransferGUIParameter").ToString()
                            m_strTransferGUIPath = oJsonData.GetValue("TransferGUIPath")
                        End Using

                        bSuccess = True
                    End If

                Catch ex As Exception
                    bSuccess = False
                End Try
                If bSuccess = False Then
                    System.Threading.Thread.Sleep(100 * (iTry + 1))
                End If
            End If
        Next
    End Sub
End Class
