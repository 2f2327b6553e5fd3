''' <summary>
''' Binds a barcode configuration control to one per-user file, loading it on startup, saving it
''' from the button and offering to save unsaved edits on close; a SaveToFile result of zero counts
''' as success.
''' </summary>
Public Class Form1
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If CtrlBarcodeConfiguration1.IsDirty Then
            Dim result As MsgBoxResult = MsgBox("Do you want to save changes ?", MsgBoxStyle.YesNoCancel, "Save changes")
            ' Answering No falls through with no save, so the form closes and the edits are lost.
            Select Case result
                Case MsgBoxResult.Yes
                    ' A failed save cancels the close, so the unsaved edits stay on screen.
                    If CtrlBarcodeConfiguration1.SaveToFile(GetConfigurationPath()) <> 0 Then
                        MsgBox("Configuration could not be saved.", MsgBoxStyle.Exclamation, "Sceye barcode configuration")
                        e.Cancel = True
                    End If
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The return value of LoadFromFile is ignored here.
        CtrlBarcodeConfiguration1.LoadFromFile(GetConfigurationPath())
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' A nonzero result shows no message here.
        If CtrlBarcodeConfiguration1.SaveToFile(GetConfigurationPath()) = 0 Then MsgBox("Configuration saved successfully.", MsgBoxStyle.Information, "Sceye barcode configuration")
    End Sub
    ''' <summary>
    ''' Returns APPDATA\Telratro\BarcodeConfiguration\Config.txt, creating the two folders parent
    ''' first. A creation failure is swallowed, so the path comes back even when the folder is
    ''' missing.
    ''' </summary>
    Private Function GetConfigurationPath() As String
        Dim _path As String
        ' If APPDATA is unset, Nothing concatenates as an empty string, giving a path rooted at
        ' the current drive.
        _path = Environment.GetEnvironmentVariable("APPDATA")
        _path = _path & "\Telratro"
        If IO.Directory.Exists(_path) = False Then
            Try
                IO.Directory.CreateDirectory(_path)
            Catch ex As Exception

            End Try
        End If
        _path = _path & "\BarcodeConfiguration"
        If IO.Directory.Exists(_path) = False Then
            Try
                IO.Directory.CreateDirectory(_path)
            Catch ex As Exception

            End Try
        End If
        _path = _path & "\Config.txt"
        Return _path
    End Function
End Class
