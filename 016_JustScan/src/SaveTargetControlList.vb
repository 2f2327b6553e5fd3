' Shows a column of SaveTargetControl tiles in the TB_MAIN table layout and keeps each tile's file
' counter up to date. SetEventObject must be called before AddSaveTarget, because AddSaveTarget
' does nothing until an event object is set. Each added tile receives that shared event object,
' its texts and its guid, and is recorded in TargetList. UpdateFileCounts walks TargetList and
' sets each tile's counter to the number of files directly inside its folder. ClearLayout empties
' both the table and TargetList, so the two stay in step.
Imports System.Collections.Generic
Imports System.Windows.Forms.Form
Imports System.IO

Public Class SaveTargetControlList
    Private WithEvents mEvent As clsSaveTargetEvent = Nothing


    Private TargetList As New List(Of SaveTargetControl)


#Region "Functions"

    Public Sub SetEventObject(ByRef obj As clsSaveTargetEvent)
        mEvent = obj
    End Sub


#End Region

    Private Sub SaveTargetControlList_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The scroll bar settings are changed while AutoScroll is off, and AutoScroll is then
        ' switched back on.
        HorizontalScroll.Maximum = 0
        AutoScroll = False
        VerticalScroll.Visible = False
        AutoScroll = True

        Me.TB_MAIN.Controls.Clear()
        Me.TB_MAIN.ColumnStyles.Clear()
        Me.TB_MAIN.RowStyles.Clear()

        Me.BorderStyle = MetroFramework.Drawing.MetroBorderStyle.None
    End Sub

    Public Sub ClearLayout()
        Me.TB_MAIN.Controls.Clear()
        Me.TB_MAIN.ColumnStyles.Clear()
        Me.TB_MAIN.RowStyles.Clear()

        TargetList.Clear()
    End Sub

    ''' <summary>
    ''' Drops the last row style, if there is one, then appends a 1-pixel row holding a new empty
    ''' Panel. The row count stays the same when a row existed and grows by one when none did.
    ''' </summary>
    Private Sub RePositionDummy()
        If TB_MAIN.RowStyles.Count > 0 Then
            TB_MAIN.RowStyles.RemoveAt(TB_MAIN.RowStyles.Count - 1)
        End If


        Dim d As New Panel()
        TB_MAIN.RowStyles.Add(New RowStyle(SizeType.Absolute, 1))
        TB_MAIN.Controls.Add(d, 0, TB_MAIN.RowStyles.Count - 1)
    End Sub


    ''' <summary>
    ''' Appends a 1-pixel row holding a 1x1 Panel; after three tiles, for example, the panel goes
    ''' into row index 3.
    ''' </summary>
    Public Sub AddDummy()
        Dim d As New Panel()
        d.Size = New Size(1, 1)
        TB_MAIN.RowStyles.Add(New RowStyle(SizeType.Absolute, 1))
        TB_MAIN.Controls.Add(d, 0, TB_MAIN.RowStyles.Count - 1)
    End Sub

    Public Sub AddSaveTarget(name As String, path As String, guid As String, filetype As String, enablefolderbutton As Boolean, ByVal _scan_to As String)
        ' Without an event object, no row or tile is created, so the layout and TargetList stay
        ' unchanged.
        If mEvent Is Nothing Then Return


        ' The row style is added first so that Count - 1 below is the index of this new row.
        TB_MAIN.RowStyles.Add(New RowStyle(SizeType.Absolute, 80))

        Dim tar As New SaveTargetControl()
        tar.SetEventObj(mEvent)
        tar.SetTargetText(name, path, filetype, _scan_to)
        tar.SetGuid(guid)

        TB_MAIN.Controls.Add(tar, 0, TB_MAIN.RowStyles.Count - 1)
        tar.Dock = System.Windows.Forms.DockStyle.Fill
        ' Height treats every row as 80 pixels: with 3 rows it is 3*80+1 = 241, and any 1-pixel
        ' dummy rows are also counted as 80.
        TB_MAIN.Height = TB_MAIN.RowStyles.Count * 80 + 1


        tar.EnableFolderButton(enablefolderbutton)


        TargetList.Add(tar)
    End Sub

    Private Sub SaveTargetControlList_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    End Sub

    ''' <summary>
    ''' Counts only tiles added through AddSaveTarget, not dummy rows.
    ''' </summary>
    Public Function GetRowCount() As Integer
        Return TargetList.Count
    End Function


    Public Sub UpdateFileCounts()
        ' An error on one folder leaves only that tile at its previous count.
        For Each tar As SaveTargetControl In TargetList
            Try
                Dim _path As String = tar.GetTargetPath()

                ' A blank path counts the files on the desktop itself.
                If _path.Trim().Length <> 0 Then
                    ' A path starting with "%" is taken relative to the desktop, so "%Scans"
                    ' counts the files in Desktop\Scans.
                    If _path.Substring(0, 1) = "%" Then
                        Dim ddesktop() As String = Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & _path.Substring(1), "*.*", SearchOption.TopDirectoryOnly)
                        Dim _count As Integer = ddesktop.Length
                        tar.SetTileCounter(_count)

                        tar.Refresh()
                    Else
                        ' TopDirectoryOnly leaves files inside subfolders out of the count.
                        Dim de() As String = Directory.GetFiles(_path, "*.*", SearchOption.TopDirectoryOnly)
                        Dim _count As Integer = de.Length
                        tar.SetTileCounter(_count)

                        tar.Refresh()
                    End If
                Else
                    Dim d() As String = Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "*.*", SearchOption.TopDirectoryOnly)

                    Dim _count As Integer = d.Length
                    tar.SetTileCounter(_count)

                    tar.Refresh()
                End If
            Catch ex As Exception
                ' A missing or unreadable folder throws here; the error is written to the trace
                ' and the loop goes on to the next tile.
                System.Diagnostics.Trace.WriteLine("UpdateFileCounts: " & ex.ToString())
            End Try
        Next
    End Sub


End Class
