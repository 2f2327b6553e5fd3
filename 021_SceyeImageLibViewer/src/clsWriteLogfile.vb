Option Strict On

Imports System.IO
Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' Allows writing of a log file at runtime; collected entries are appended to the file periodically
''' </summary>
''' <remarks></remarks>
Public Class clsWriteLogfile

    Private m_lstLogEntries As List(Of String)
    Private m_objLockList As New Object
    Private Shared m_objLockFile As New Object
    Private m_strLogPath As String
    Private m_tmrWriteLogFile As Timer

    Private Function GetFolderFromFullName(ByVal strFullPath As String) As String
        Dim strRetValue As String = ""

        Dim idxLastSlash As Integer = strFullPath.LastIndexOf("\")

        ' Returns "" when there is no backslash, it sits at index 0 or 1, or the path ends with
        ' one, e.g. "C:\logs\app.log" gives "C:\logs".
        If idxLastSlash > 1 And idxLastSlash < strFullPath.Length - 1 Then
            strRetValue = strFullPath.Substring(0, idxLastSlash)
        End If
        Return strRetValue
    End Function


    ''' <summary>
    ''' Creates a new logfile at strLogPath. The folder must exist.
    ''' </summary>
    ''' <param name="strLogPath">The fullname of the file to create, can be empty. Then no file is created</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strLogPath As String)
        Me.m_lstLogEntries = New List(Of String)
        m_strLogPath = strLogPath


        If strLogPath.Length > 0 Then
            If File.Exists(strLogPath) Then
                Try

                Catch ex As Exception

                End Try
            End If
        End If

        Dim timerDelegate As New TimerCallback(Sub(o) WriteToDisk())
        Dim state As New AutoResetEvent(False)
        ' First write after 1000 ms, then every 500 ms on a thread pool thread, which is why the
        ' entry list is locked.
        Me.m_tmrWriteLogFile = New Timer(timerDelegate, state, 1000, 500)

    End Sub
    ''' <summary>
    ''' Writes all leftover entries and stops the timer
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Release()
        WriteToDisk()
        ' Due time 0 runs the callback once more right away and ends the periodic schedule; the
        ' sleep gives that run time to finish before the timer is disposed.
        m_tmrWriteLogFile.Change(0, Timeout.Infinite)
        Thread.Sleep(100)
        m_tmrWriteLogFile.Dispose()
        m_tmrWriteLogFile = Nothing
    End Sub

    ''' <summary>
    ''' saves all logentries at once
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub WriteToDisk()
        Dim strWriteBuffer As String = ""
        Dim idx As Integer

        SyncLock m_objLockFile
            SyncLock Me.m_objLockList
                For idx = 0 To Me.m_lstLogEntries.Count - 1
                    strWriteBuffer += Me.m_lstLogEntries(idx)
                Next
                Me.m_lstLogEntries.Clear()
            End SyncLock

            ' Only the copy into the buffer holds the list lock, so AddLogEntry callers never wait
            ' on the file write.
            If strWriteBuffer.Length > 0 Then
                Dim strFolder As String = GetFolderFromFullName(Me.m_strLogPath)
                ' An empty log path yields an empty folder, which never exists, so entries are dropped
                ' and no file is written.
                If Directory.Exists(strFolder) Then
                    File.AppendAllText(Me.m_strLogPath, strWriteBuffer)
                End If

            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Reads a numeric value at ("Software\Telratro\sceye5") "value" out of the registry
    ''' </summary>
    ''' <param name="strValueName">the value to read</param>
    ''' <returns>The value or "" on error</returns>
    ''' <remarks></remarks>
    Private Function ReadFromReg(ByVal strValueName As String) As String
        Dim strRetValue As String = ""
        Dim rk As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Telratro\sceye5", False)
        If rk IsNot Nothing Then
            Dim objTempValue As Object = rk.GetValue(strValueName)
            If objTempValue IsNot Nothing Then
                Dim iResult As Integer = -1
                ' Only integer values count, normalized by parsing, so "01" or " 1" both give "1".
                If Integer.TryParse(objTempValue.ToString(), iResult) Then
                    strRetValue = CStr(iResult)
                End If
            End If
            rk.Close()
        End If

        Return strRetValue
    End Function

    ''' <summary>
    ''' Adds a logentry to the list of logentries
    ''' </summary>
    ''' <param name="strMessage"></param>
    ''' <remarks></remarks>
    Public Sub AddLogEntry(ByVal strMessage As String)
        ' The registry is read on every call, so switching logging takes effect without a restart.
        If ReadFromReg("SceyeImageLibViewer") = "1" Then
            SyncLock Me.m_objLockList
                ' Each entry ends with a newline, so the concatenated buffer holds one line per
                ' entry.
                Me.m_lstLogEntries.Add(GetTimeStamp() + ": " + strMessage + vbNewLine)
            End SyncLock
        End If

    End Sub

    ''' <summary>
    ''' Builds a timestamp string
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTimeStamp() As String
        Dim strRetValue As String
        Dim dt As DateTime = DateTime.Now
        ' Four-digit year, two-digit month, day, hour, minute and second, then milliseconds after
        ' a comma.
        strRetValue = String.Format("{0:0000}{1:00}{2:00}_{3:00}{4:00}{5:00},{6:000}", dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, dt.Second, dt.Millisecond)

        Return strRetValue
    End Function

End Class
