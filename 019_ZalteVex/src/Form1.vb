''' <summary>
''' Main window: shows the program settings (clsProgramSettings, %APPDATA%\ZalteVex) loaded at start,
''' lets the user change them and saves them when the window closes. Colour modes: 1 colour, 2 grey,
''' 3 black/white.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Read once in Form1_Load and written back whole in Form1_FormClosing. Between those two
    ''' events the controls, not this object, hold the current values.
    ''' </summary>
    Friend ReadOnly Settings As New clsProgramSettings

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Settings.Load()
        ' NumericUpDown.Value throws ArgumentOutOfRangeException when the stored number lies
        ' outside the control's Minimum to Maximum, and the same holds for the other NUD lines
        ' below.
        NUD_DPI.Value = Settings.DPI
        ' Colour modes count from 1 and combo indexes from 0, so mode 2 (grey) selects index 1. A
        ' stored 0 gives index -1, which clears the selection.
        CB_Colormode.SelectedIndex = Settings.Colormode - 1
        CB_Button1Colormode.SelectedIndex = Settings.Button1Colormode - 1
        CB_Button2Colormode.SelectedIndex = Settings.Button2Colormode - 1
        CB_Button3Colormode.SelectedIndex = Settings.Button3Colormode - 1
        NUD_Rotation.Value = Settings.Rotation
        ' AutoCrop is stored as an integer, and any nonzero value checks the box. Closing writes
        ' back only 1 or 0.
        CHK_AutoCrop.Checked = Settings.AutoCrop <> 0
        NUD_TimeoutPreview.Value = Settings.TimeoutPreview
        NUD_TimeoutSizeSelection.Value = Settings.TimeoutSizeSelection
        TB_TargetFolder.Text = Settings.TargetFolder
        CHK_ShowFileExplorerAfterSave.Checked = Settings.ShowFileExplorerAfterSave <> 0
        CB_Language.Text = Settings.Language
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Settings.DPI = CInt(NUD_DPI.Value)
        ' With no item selected, SelectedIndex is -1, so 0 is stored.
        Settings.Colormode = CB_Colormode.SelectedIndex + 1
        Settings.Button1Colormode = CB_Button1Colormode.SelectedIndex + 1
        Settings.Button2Colormode = CB_Button2Colormode.SelectedIndex + 1
        Settings.Button3Colormode = CB_Button3Colormode.SelectedIndex + 1
        Settings.Rotation = CInt(NUD_Rotation.Value)
        Settings.AutoCrop = If(CHK_AutoCrop.Checked, 1, 0)
        Settings.TimeoutPreview = CInt(NUD_TimeoutPreview.Value)
        Settings.TimeoutSizeSelection = CInt(NUD_TimeoutSizeSelection.Value)
        Settings.TargetFolder = TB_TargetFolder.Text
        Settings.ShowFileExplorerAfterSave = If(CHK_ShowFileExplorerAfterSave.Checked, 1, 0)
        Settings.Language = CB_Language.Text
        ' Runs on every FormClosing, whatever the close reason, so all edits are kept.
        Settings.Save()
    End Sub

    Private Sub BT_TargetFolder_Click(sender As Object, e As EventArgs) Handles BT_TargetFolder.Click
        ' The dialog starts at the folder in the text box, and cancelling leaves the text
        ' unchanged.
        Using dlg As New FolderBrowserDialog With {.SelectedPath = TB_TargetFolder.Text}
            If dlg.ShowDialog(Me) = DialogResult.OK Then TB_TargetFolder.Text = dlg.SelectedPath
        End Using
    End Sub

End Class
