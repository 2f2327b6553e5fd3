Imports System.IO

''' <summary>
''' One save-target tile: a click on the name scans into the target, the folder button opens the
''' target folder, and the counter shows how many files the folder holds.
''' </summary>
Public Class SaveTargetControl
    Inherits UserControl

    ''' <summary>
    ''' Stays Nothing until SetEventObj is called; until then a click on the name does nothing.
    ''' </summary>
    Private mEvent As clsSaveTargetEvent
    Private mGuid As String = ""
    ''' <summary>
    ''' Starts as "" and SetTargetText turns Nothing into "", so BT_FOLDER_Click can use Trim and
    ''' Substring without a null check.
    ''' </summary>
    Private mPath As String = ""

    Friend WithEvents BT_NAME As New Button
    Friend WithEvents BT_FOLDER As New Button
    Friend L_COUNTER As New Label

    Public Sub New()
        BT_NAME.Dock = DockStyle.Fill
        BT_NAME.FlatStyle = FlatStyle.Flat
        BT_NAME.TextAlign = ContentAlignment.MiddleLeft
        BT_NAME.Font = New Font(Font.FontFamily, 11.0!, FontStyle.Bold)
        BT_FOLDER.Dock = DockStyle.Right
        BT_FOLDER.Width = 60
        BT_FOLDER.Text = "..."
        L_COUNTER.Dock = DockStyle.Right
        L_COUNTER.Width = 60
        L_COUNTER.TextAlign = ContentAlignment.MiddleCenter
        L_COUNTER.Text = "0"
        ' BT_FOLDER is added last, so it docks first and sits at the right edge. The counter comes
        ' to its left and the name button fills the rest.
        Controls.Add(BT_NAME)
        Controls.Add(L_COUNTER)
        Controls.Add(BT_FOLDER)
        Margin = New Padding(2)
    End Sub

    Public Sub SetEventObj(ByRef obj As clsSaveTargetEvent)
        mEvent = obj
    End Sub

    Public Sub SetTargetText(ByVal name As String, ByVal path As String, ByVal filetype As String, ByVal scanToText As String)
        mPath = If(path, "")
        ' For example, "Scan to", "Invoices" and "PDF" give "Scan to Invoices (PDF)".
        BT_NAME.Text = scanToText & " " & name & " (" & filetype & ")"
    End Sub

    Public Sub SetGuid(ByVal guid As String)
        mGuid = guid
    End Sub

    Public Function GetTargetGuid() As String
        Return mGuid
    End Function

    Public Function GetTargetPath() As String
        Return mPath
    End Function

    Public Sub EnableFolderButton(ByVal enable As Boolean)
        ' A hidden docked button takes no space, so the counter moves to the right edge.
        BT_FOLDER.Visible = enable
    End Sub

    Public Sub SetTileCounter(ByVal count As Integer)
        L_COUNTER.Text = CStr(count)
    End Sub

    Private Sub BT_NAME_Click(sender As Object, e As EventArgs) Handles BT_NAME.Click
        ' Sends the tile itself, so the receiver can read its guid and path through GetTargetGuid
        ' and GetTargetPath.
        If mEvent IsNot Nothing Then mEvent.RaiseTargetNameClicked(Me)
    End Sub

    ''' <summary>Opens the target folder ("" = Desktop, "%x" = Desktop\x) in the file manager.</summary>
    Private Sub BT_FOLDER_Click(sender As Object, e As EventArgs) Handles BT_FOLDER.Click
        Dim folder As String = mPath
        Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        ' An empty or all-blank path opens the Desktop. "%Scans" opens Desktop\Scans, and any
        ' other path is used as it stands.
        If folder.Trim.Length = 0 Then
            folder = desktop
        ElseIf folder.Substring(0, 1) = "%" Then
            folder = desktop & "\" & folder.Substring(1)
        End If
        Try
            ' UseShellExecute hands the folder to the shell to open. A failure is shown in the
            ' program's message box together with the folder tried.
            Process.Start(New ProcessStartInfo(folder) With {.UseShellExecute = True})
        Catch ex As Exception
            JustScanMessage.Message.MsgBox(Me, ex.Message & " " & folder)
        End Try
    End Sub
End Class
