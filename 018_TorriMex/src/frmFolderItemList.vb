''' <summary>
''' Choice of a target among the folder shortcuts (*.lnk) of a favourite's folder ("virtual sub
''' folders"). Each shortcut is listed by name; a double-click or OK puts the folder it points to
''' into m_strSelectedItem (empty when nothing was chosen).
''' </summary>
Public Class frmFolderItemList
    Inherits System.Windows.Forms.Form

    Public m_strSelectedItem As String = ""

    Private ReadOnly m_lstTargets As New List(Of String)
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents Btn_OK As Button
    Friend WithEvents Btn_Cancel As Button

    Public Sub New(ByVal strPath As String)
        ListBox1 = New ListBox With {.Location = New Point(12, 12), .Size = New Size(360, 240)}
        Btn_OK = New Button With {.Text = "OK", .Location = New Point(166, 262), .Size = New Size(100, 28)}
        Btn_Cancel = New Button With {.Text = "Cancel", .Location = New Point(272, 262), .Size = New Size(100, 28), .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {ListBox1, Btn_OK, Btn_Cancel})
        CancelButton = Btn_Cancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(384, 302)
        Text = strPath
        If IO.Directory.Exists(strPath) Then
            Dim files = IO.Directory.GetFiles(strPath, "*.lnk")
            Array.Sort(files)
            For Each f As String In files
                Dim strTarget As String = GetShortcutTarget(f)
                If strTarget.Length > 0 Then
                    m_lstTargets.Add(strTarget)
                    ListBox1.Items.Add(IO.Path.GetFileNameWithoutExtension(f))
                End If
            Next
        End If
    End Sub

    Public Function GetElementCount() As Integer
        Return m_lstTargets.Count
    End Function

    ''' <summary>
    ''' The local base path of a shell link: the header is 76 bytes with the flags at 20; an ID list
    ''' (flag 1) is skipped by its size; the link info (flag 2) holds the offset of the path at 16.
    ''' </summary>
    Private Shared Function GetShortcutTarget(ByVal strLnk As String) As String
        Try
            Dim b As Byte() = IO.File.ReadAllBytes(strLnk)
            Dim iFlags As Integer = BitConverter.ToInt32(b, 20)
            Dim pos As Integer = 76
            If (iFlags And 1) <> 0 Then pos += 2 + BitConverter.ToUInt16(b, pos)
            If (iFlags And 2) = 0 Then Return ""
            Dim iStart As Integer = pos + BitConverter.ToInt32(b, pos + 16)
            Dim iEnd As Integer = Array.IndexOf(b, CByte(0), iStart)
            Return System.Text.Encoding.Default.GetString(b, iStart, iEnd - iStart)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Sub Choose(sender As Object, e As EventArgs) Handles Btn_OK.Click, ListBox1.DoubleClick
        If ListBox1.SelectedIndex < 0 Then Return
        m_strSelectedItem = m_lstTargets(ListBox1.SelectedIndex)
        DialogResult = DialogResult.OK
    End Sub
End Class
