Imports Microsoft.Win32

''' <summary>
''' String values under one base key of HKEY_CURRENT_USER. A path that starts with a hive
''' (HKCU\, HKEY_CURRENT_USER\, HKLM\, HKEY_LOCAL_MACHINE\) is taken as it stands; any other is a
''' sub key of the base key ("" = the base key itself). bCreate: GetStrValue writes the default
''' of a missing value, WriteStrValue creates a missing key (without it, it writes only into an
''' existing key).
''' </summary>
Public Class ClsRegistry
    Private ReadOnly m_strBasePath As String

    Public Sub New(ByVal strBasePath As String)
        m_strBasePath = strBasePath.Trim("\"c)
    End Sub

    Private Function OpenKey(ByVal strPath As String, ByVal bWritable As Boolean, ByVal bCreate As Boolean) As RegistryKey
        Dim hive As RegistryKey = Registry.CurrentUser
        Dim strSub As String = strPath.Trim("\"c)
        Dim iSep As Integer = strSub.IndexOf("\"c)
        Dim strFirst As String = If(iSep < 0, strSub, strSub.Substring(0, iSep)).ToUpperInvariant()
        If strFirst = "HKCU" OrElse strFirst = "HKEY_CURRENT_USER" OrElse strFirst = "HKLM" OrElse strFirst = "HKEY_LOCAL_MACHINE" Then
            If strFirst.EndsWith("LM") OrElse strFirst.EndsWith("MACHINE") Then hive = Registry.LocalMachine
            strSub = If(iSep < 0, "", strSub.Substring(iSep + 1))
        Else
            strSub = If(strSub.Length = 0, m_strBasePath, m_strBasePath & "\" & strSub)
        End If
        If bCreate Then Return hive.CreateSubKey(strSub)
        Return hive.OpenSubKey(strSub, bWritable)
    End Function

    Public Function GetStrValue(ByVal strSubKey As String, ByVal strName As String, ByVal strDefault As String, ByVal bCreate As Boolean) As String
        Try
            Using key As RegistryKey = OpenKey(strSubKey, bCreate, bCreate)
                If key Is Nothing Then Return strDefault
                Dim value As Object = key.GetValue(strName)
                If value IsNot Nothing Then Return CStr(value)
                If bCreate Then key.SetValue(strName, strDefault, RegistryValueKind.String)
            End Using
        Catch ex As Exception
            Form1.gLog.Warn("ClsRegistry.GetStrValue " & strName, ex)
        End Try
        Return strDefault
    End Function

    Public Function WriteStrValue(ByVal strSubKey As String, ByVal strName As String, ByVal strValue As String, ByVal bCreate As Boolean) As Boolean
        Try
            Using key As RegistryKey = OpenKey(strSubKey, True, bCreate)
                If key Is Nothing Then Return False
                key.SetValue(strName, strValue, RegistryValueKind.String)
                Return True
            End Using
        Catch ex As Exception
            Form1.gLog.Warn("ClsRegistry.WriteStrValue " & strName, ex)
            Return False
        End Try
    End Function
End Class
