' Stand-in for FolderBrowserEx.FolderBrowserDialog (third-party folder picker, not served by any
' registry). Only the members TorriMex calls: InitialFolder, AllowMultiSelect, SelectedFolder and
' ShowDialog(owner); it shows the Windows Forms folder dialog.
Namespace FolderBrowserEx
    Public Class FolderBrowserDialog
        ''' <summary>Folder the dialog starts in.</summary>
        Public Property InitialFolder As String = ""
        ''' <summary>Only one folder can be chosen here; the value is kept for the callers.</summary>
        Public Property AllowMultiSelect As Boolean
        ''' <summary>The chosen folder after OK.</summary>
        Public Property SelectedFolder As String = ""

        Public Function ShowDialog(ByVal owner As IWin32Window) As DialogResult
            Using dlg As New System.Windows.Forms.FolderBrowserDialog()
                dlg.ShowNewFolderButton = True
                If InitialFolder.Length > 0 Then dlg.SelectedPath = InitialFolder
                Dim result As DialogResult = dlg.ShowDialog(owner)
                If result = DialogResult.OK Then SelectedFolder = dlg.SelectedPath
                Return result
            End Using
        End Function
    End Class
End Namespace
