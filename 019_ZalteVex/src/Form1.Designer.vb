<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label_DPI = New System.Windows.Forms.Label()
        Me.NUD_DPI = New System.Windows.Forms.NumericUpDown()
        Me.Label_Colormode = New System.Windows.Forms.Label()
        Me.CB_Colormode = New System.Windows.Forms.ComboBox()
        Me.Label_Button1Colormode = New System.Windows.Forms.Label()
        Me.CB_Button1Colormode = New System.Windows.Forms.ComboBox()
        Me.Label_Button2Colormode = New System.Windows.Forms.Label()
        Me.CB_Button2Colormode = New System.Windows.Forms.ComboBox()
        Me.Label_Button3Colormode = New System.Windows.Forms.Label()
        Me.CB_Button3Colormode = New System.Windows.Forms.ComboBox()
        Me.Label_Rotation = New System.Windows.Forms.Label()
        Me.NUD_Rotation = New System.Windows.Forms.NumericUpDown()
        Me.CHK_AutoCrop = New System.Windows.Forms.CheckBox()
        Me.Label_TimeoutPreview = New System.Windows.Forms.Label()
        Me.NUD_TimeoutPreview = New System.Windows.Forms.NumericUpDown()
        Me.Label_TimeoutSizeSelection = New System.Windows.Forms.Label()
        Me.NUD_TimeoutSizeSelection = New System.Windows.Forms.NumericUpDown()
        Me.Label_TargetFolder = New System.Windows.Forms.Label()
        Me.TB_TargetFolder = New System.Windows.Forms.TextBox()
        Me.BT_TargetFolder = New System.Windows.Forms.Button()
        Me.CHK_ShowFileExplorerAfterSave = New System.Windows.Forms.CheckBox()
        Me.Label_Language = New System.Windows.Forms.Label()
        Me.CB_Language = New System.Windows.Forms.ComboBox()
        CType(Me.NUD_DPI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_Rotation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_TimeoutPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_TimeoutSizeSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.Label_DPI.AutoSize = True
        Me.Label_DPI.Location = New System.Drawing.Point(12, 15)
        Me.Label_DPI.Name = "Label_DPI"
        Me.Label_DPI.Text = "DPI"
        Me.NUD_DPI.Location = New System.Drawing.Point(190, 12)
        Me.NUD_DPI.Name = "NUD_DPI"
        Me.NUD_DPI.Size = New System.Drawing.Size(150, 23)
        Me.NUD_DPI.Minimum = 50
        Me.NUD_DPI.Maximum = 1200
        Me.NUD_DPI.Increment = 50
        Me.Label_Colormode.AutoSize = True
        Me.Label_Colormode.Location = New System.Drawing.Point(12, 45)
        Me.Label_Colormode.Name = "Label_Colormode"
        Me.Label_Colormode.Text = "Colour mode"
        Me.CB_Colormode.Location = New System.Drawing.Point(190, 42)
        Me.CB_Colormode.Name = "CB_Colormode"
        Me.CB_Colormode.Size = New System.Drawing.Size(150, 23)
        Me.CB_Colormode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Colormode.Items.AddRange(New Object() {"Colour", "Grey", "Black/White"})
        Me.Label_Button1Colormode.AutoSize = True
        Me.Label_Button1Colormode.Location = New System.Drawing.Point(12, 75)
        Me.Label_Button1Colormode.Name = "Label_Button1Colormode"
        Me.Label_Button1Colormode.Text = "Button 1 colour mode"
        Me.CB_Button1Colormode.Location = New System.Drawing.Point(190, 72)
        Me.CB_Button1Colormode.Name = "CB_Button1Colormode"
        Me.CB_Button1Colormode.Size = New System.Drawing.Size(150, 23)
        Me.CB_Button1Colormode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Button1Colormode.Items.AddRange(New Object() {"Colour", "Grey", "Black/White"})
        Me.Label_Button2Colormode.AutoSize = True
        Me.Label_Button2Colormode.Location = New System.Drawing.Point(12, 105)
        Me.Label_Button2Colormode.Name = "Label_Button2Colormode"
        Me.Label_Button2Colormode.Text = "Button 2 colour mode"
        Me.CB_Button2Colormode.Location = New System.Drawing.Point(190, 102)
        Me.CB_Button2Colormode.Name = "CB_Button2Colormode"
        Me.CB_Button2Colormode.Size = New System.Drawing.Size(150, 23)
        Me.CB_Button2Colormode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Button2Colormode.Items.AddRange(New Object() {"Colour", "Grey", "Black/White"})
        Me.Label_Button3Colormode.AutoSize = True
        Me.Label_Button3Colormode.Location = New System.Drawing.Point(12, 135)
        Me.Label_Button3Colormode.Name = "Label_Button3Colormode"
        Me.Label_Button3Colormode.Text = "Button 3 colour mode"
        Me.CB_Button3Colormode.Location = New System.Drawing.Point(190, 132)
        Me.CB_Button3Colormode.Name = "CB_Button3Colormode"
        Me.CB_Button3Colormode.Size = New System.Drawing.Size(150, 23)
        Me.CB_Button3Colormode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Button3Colormode.Items.AddRange(New Object() {"Colour", "Grey", "Black/White"})
        Me.Label_Rotation.AutoSize = True
        Me.Label_Rotation.Location = New System.Drawing.Point(12, 165)
        Me.Label_Rotation.Name = "Label_Rotation"
        Me.Label_Rotation.Text = "Rotation (degrees)"
        Me.NUD_Rotation.Location = New System.Drawing.Point(190, 162)
        Me.NUD_Rotation.Name = "NUD_Rotation"
        Me.NUD_Rotation.Size = New System.Drawing.Size(150, 23)
        Me.NUD_Rotation.Minimum = 0
        Me.NUD_Rotation.Maximum = 270
        Me.NUD_Rotation.Increment = 90
        Me.CHK_AutoCrop.Location = New System.Drawing.Point(12, 192)
        Me.CHK_AutoCrop.Name = "CHK_AutoCrop"
        Me.CHK_AutoCrop.Size = New System.Drawing.Size(300, 23)
        Me.CHK_AutoCrop.Text = "Auto-crop"
        Me.Label_TimeoutPreview.AutoSize = True
        Me.Label_TimeoutPreview.Location = New System.Drawing.Point(12, 225)
        Me.Label_TimeoutPreview.Name = "Label_TimeoutPreview"
        Me.Label_TimeoutPreview.Text = "Preview timeout (s)"
        Me.NUD_TimeoutPreview.Location = New System.Drawing.Point(190, 222)
        Me.NUD_TimeoutPreview.Name = "NUD_TimeoutPreview"
        Me.NUD_TimeoutPreview.Size = New System.Drawing.Size(150, 23)
        Me.NUD_TimeoutPreview.Minimum = 0
        Me.NUD_TimeoutPreview.Maximum = 3600
        Me.NUD_TimeoutPreview.Increment = 1
        Me.Label_TimeoutSizeSelection.AutoSize = True
        Me.Label_TimeoutSizeSelection.Location = New System.Drawing.Point(12, 255)
        Me.Label_TimeoutSizeSelection.Name = "Label_TimeoutSizeSelection"
        Me.Label_TimeoutSizeSelection.Text = "Size selection timeout (s)"
        Me.NUD_TimeoutSizeSelection.Location = New System.Drawing.Point(190, 252)
        Me.NUD_TimeoutSizeSelection.Name = "NUD_TimeoutSizeSelection"
        Me.NUD_TimeoutSizeSelection.Size = New System.Drawing.Size(150, 23)
        Me.NUD_TimeoutSizeSelection.Minimum = 0
        Me.NUD_TimeoutSizeSelection.Maximum = 3600
        Me.NUD_TimeoutSizeSelection.Increment = 1
        Me.Label_TargetFolder.AutoSize = True
        Me.Label_TargetFolder.Location = New System.Drawing.Point(12, 285)
        Me.Label_TargetFolder.Name = "Label_TargetFolder"
        Me.Label_TargetFolder.Text = "Target folder"
        Me.TB_TargetFolder.Location = New System.Drawing.Point(190, 282)
        Me.TB_TargetFolder.Name = "TB_TargetFolder"
        Me.TB_TargetFolder.Size = New System.Drawing.Size(300, 23)
        Me.BT_TargetFolder.Location = New System.Drawing.Point(494, 281)
        Me.BT_TargetFolder.Name = "BT_TargetFolder"
        Me.BT_TargetFolder.Size = New System.Drawing.Size(30, 25)
        Me.BT_TargetFolder.Text = "..."
        Me.CHK_ShowFileExplorerAfterSave.Location = New System.Drawing.Point(12, 312)
        Me.CHK_ShowFileExplorerAfterSave.Name = "CHK_ShowFileExplorerAfterSave"
        Me.CHK_ShowFileExplorerAfterSave.Size = New System.Drawing.Size(300, 23)
        Me.CHK_ShowFileExplorerAfterSave.Text = "Show file explorer after save"
        Me.Label_Language.AutoSize = True
        Me.Label_Language.Location = New System.Drawing.Point(12, 345)
        Me.Label_Language.Name = "Label_Language"
        Me.Label_Language.Text = "Language"
        Me.CB_Language.Location = New System.Drawing.Point(190, 342)
        Me.CB_Language.Name = "CB_Language"
        Me.CB_Language.Size = New System.Drawing.Size(150, 23)
        Me.CB_Language.Items.AddRange(New Object() {"german", "english"})
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(540, 378)
        Me.Controls.Add(Me.Label_DPI)
        Me.Controls.Add(Me.NUD_DPI)
        Me.Controls.Add(Me.Label_Colormode)
        Me.Controls.Add(Me.CB_Colormode)
        Me.Controls.Add(Me.Label_Button1Colormode)
        Me.Controls.Add(Me.CB_Button1Colormode)
        Me.Controls.Add(Me.Label_Button2Colormode)
        Me.Controls.Add(Me.CB_Button2Colormode)
        Me.Controls.Add(Me.Label_Button3Colormode)
        Me.Controls.Add(Me.CB_Button3Colormode)
        Me.Controls.Add(Me.Label_Rotation)
        Me.Controls.Add(Me.NUD_Rotation)
        Me.Controls.Add(Me.CHK_AutoCrop)
        Me.Controls.Add(Me.Label_TimeoutPreview)
        Me.Controls.Add(Me.NUD_TimeoutPreview)
        Me.Controls.Add(Me.Label_TimeoutSizeSelection)
        Me.Controls.Add(Me.NUD_TimeoutSizeSelection)
        Me.Controls.Add(Me.Label_TargetFolder)
        Me.Controls.Add(Me.TB_TargetFolder)
        Me.Controls.Add(Me.BT_TargetFolder)
        Me.Controls.Add(Me.CHK_ShowFileExplorerAfterSave)
        Me.Controls.Add(Me.Label_Language)
        Me.Controls.Add(Me.CB_Language)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "ZalteVex"
        CType(Me.NUD_DPI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_Rotation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_TimeoutPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_TimeoutSizeSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label_DPI As System.Windows.Forms.Label
    Friend WithEvents NUD_DPI As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label_Colormode As System.Windows.Forms.Label
    Friend WithEvents CB_Colormode As System.Windows.Forms.ComboBox
    Friend WithEvents Label_Button1Colormode As System.Windows.Forms.Label
    Friend WithEvents CB_Button1Colormode As System.Windows.Forms.ComboBox
    Friend WithEvents Label_Button2Colormode As System.Windows.Forms.Label
    Friend WithEvents CB_Button2Colormode As System.Windows.Forms.ComboBox
    Friend WithEvents Label_Button3Colormode As System.Windows.Forms.Label
    Friend WithEvents CB_Button3Colormode As System.Windows.Forms.ComboBox
    Friend WithEvents Label_Rotation As System.Windows.Forms.Label
    Friend WithEvents NUD_Rotation As System.Windows.Forms.NumericUpDown
    Friend WithEvents CHK_AutoCrop As System.Windows.Forms.CheckBox
    Friend WithEvents Label_TimeoutPreview As System.Windows.Forms.Label
    Friend WithEvents NUD_TimeoutPreview As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label_TimeoutSizeSelection As System.Windows.Forms.Label
    Friend WithEvents NUD_TimeoutSizeSelection As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label_TargetFolder As System.Windows.Forms.Label
    Friend WithEvents TB_TargetFolder As System.Windows.Forms.TextBox
    Friend WithEvents BT_TargetFolder As System.Windows.Forms.Button
    Friend WithEvents CHK_ShowFileExplorerAfterSave As System.Windows.Forms.CheckBox
    Friend WithEvents Label_Language As System.Windows.Forms.Label
    Friend WithEvents CB_Language As System.Windows.Forms.ComboBox

End Class
