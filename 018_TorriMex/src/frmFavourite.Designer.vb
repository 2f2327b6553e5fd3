<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFavourite
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label_Name = New System.Windows.Forms.Label()
        Me.Label_Path = New System.Windows.Forms.Label()
        Me.Label_FileType = New System.Windows.Forms.Label()
        Me.Label_Compression = New System.Windows.Forms.Label()
        Me.TBox_Name = New System.Windows.Forms.TextBox()
        Me.TBox_Path = New System.Windows.Forms.TextBox()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.RButton_TIF = New System.Windows.Forms.RadioButton()
        Me.RButton_JPG = New System.Windows.Forms.RadioButton()
        Me.RButton_PDF = New System.Windows.Forms.RadioButton()
        Me.RButton_PdfPlus = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.Button_SelectFolder = New System.Windows.Forms.Button()
        Me.CBox_lzw = New System.Windows.Forms.CheckBox()
        Me.Label_Group = New System.Windows.Forms.Label()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Btn_SelectIcon = New System.Windows.Forms.Button()
        Me.RB_OwnIcon = New System.Windows.Forms.RadioButton()
        Me.Label_FilenameGeneration = New System.Windows.Forms.Label()
        Me.TBox_FilenameGeneration = New System.Windows.Forms.TextBox()
        Me.Btn_FilenameGenerationHelp = New System.Windows.Forms.Button()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label_NextPersistentCounter = New System.Windows.Forms.Label()
        Me.TBox_PersistCounter = New System.Windows.Forms.TextBox()
        Me.Btn_ResetPersistentCounter = New System.Windows.Forms.Button()
        Me.Btn_SetPersistentCounter = New System.Windows.Forms.Button()
        Me.CheckBox_SubFolderSelection = New System.Windows.Forms.CheckBox()
        Me.Label_DeleteFileOnImport = New System.Windows.Forms.Label()
        Me.CBox_DeleteFileOnImport = New System.Windows.Forms.CheckBox()
        Me.Label_VirtualSubFolders = New System.Windows.Forms.Label()
        Me.CBox_VirtualSubFolders = New System.Windows.Forms.CheckBox()
        Me.RB_Group5 = New System.Windows.Forms.RadioButton()
        Me.RB_Group4 = New System.Windows.Forms.RadioButton()
        Me.RB_Group3 = New System.Windows.Forms.RadioButton()
        Me.RB_Group2 = New System.Windows.Forms.RadioButton()
        Me.RB_Group1 = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.45631!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 73.54369!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 81.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label_Name, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label_Path, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label_FileType, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label_Compression, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.TBox_Name, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TBox_Path, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TrackBar1, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.Button_SelectFolder, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CBox_lzw, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label_Group, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label_FilenameGeneration, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TBox_FilenameGeneration, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Btn_FilenameGenerationHelp, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel5, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.CheckBox_SubFolderSelection, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label_DeleteFileOnImport, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.CBox_DeleteFileOnImport, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label_VirtualSubFolders, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.CBox_VirtualSubFolders, 1, 9)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 12
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(590, 463)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label_Name
        '
        Me.Label_Name.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Name.AutoSize = True
        Me.Label_Name.Location = New System.Drawing.Point(3, 13)
        Me.Label_Name.Name = "Label_Name"
        Me.Label_Name.Size = New System.Drawing.Size(106, 13)
        Me.Label_Name.TabIndex = 0
        Me.Label_Name.Text = "Name"
        '
        'Label_Path
        '
        Me.Label_Path.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Path.AutoSize = True
        Me.Label_Path.Location = New System.Drawing.Point(3, 53)
        Me.Label_Path.Name = "Label_Path"
        Me.Label_Path.Size = New System.Drawing.Size(106, 13)
        Me.Label_Path.TabIndex = 1
        Me.Label_Path.Text = "Path"
        '
        'Label_FileType
        '
        Me.Label_FileType.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_FileType.AutoSize = True
        Me.Label_FileType.Location = New System.Drawing.Point(3, 213)
        Me.Label_FileType.Name = "Label_FileType"
        Me.Label_FileType.Size = New System.Drawing.Size(106, 13)
        Me.Label_FileType.TabIndex = 2
        Me.Label_FileType.Text = "FileType"
        '
        'Label_Compression
        '
        Me.Label_Compression.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Compression.AutoSize = True
        Me.Label_Compression.Location = New System.Drawing.Point(3, 253)
        Me.Label_Compression.Name = "Label_Compression"
        Me.Label_Compression.Size = New System.Drawing.Size(106, 13)
        Me.Label_Compression.TabIndex = 3
        Me.Label_Compression.Text = "Compression"
        '
        'TBox_Name
        '
        Me.TBox_Name.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.TBox_Name, 3)
        Me.TBox_Name.Location = New System.Drawing.Point(115, 10)
        Me.TBox_Name.Name = "TBox_Name"
        Me.TBox_Name.Size = New System.Drawing.Size(472, 20)
        Me.TBox_Name.TabIndex = 5
        '
        'TBox_Path
        '
        Me.TBox_Path.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.TBox_Path, 2)
        Me.TBox_Path.Location = New System.Drawing.Point(115, 50)
        Me.TBox_Path.Name = "TBox_Path"
        Me.TBox_Path.Size = New System.Drawing.Size(386, 20)
        Me.TBox_Path.TabIndex = 6
        '
        'TrackBar1
        '
        Me.TrackBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar1.Location = New System.Drawing.Point(115, 243)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(305, 34)
        Me.TrackBar1.TabIndex = 8
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 4
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel3, 3)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.RButton_TIF, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RButton_JPG, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RButton_PDF, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RButton_PdfPlus, 2, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(112, 200)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(478, 40)
        Me.TableLayoutPanel3.TabIndex = 11
        '
        'RButton_TIF
        '
        Me.RButton_TIF.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RButton_TIF.AutoSize = True
        Me.RButton_TIF.Location = New System.Drawing.Point(3, 11)
        Me.RButton_TIF.Name = "RButton_TIF"
        Me.RButton_TIF.Size = New System.Drawing.Size(113, 17)
        Me.RButton_TIF.TabIndex = 0
        Me.RButton_TIF.TabStop = True
        Me.RButton_TIF.Text = "TIF"
        Me.RButton_TIF.UseVisualStyleBackColor = True
        '
        'RButton_JPG
        '
        Me.RButton_JPG.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RButton_JPG.AutoSize = True
        Me.RButton_JPG.Location = New System.Drawing.Point(360, 11)
        Me.RButton_JPG.Name = "RButton_JPG"
        Me.RButton_JPG.Size = New System.Drawing.Size(115, 17)
        Me.RButton_JPG.TabIndex = 1
        Me.RButton_JPG.TabStop = True
        Me.RButton_JPG.Text = "JPG"
        Me.RButton_JPG.UseVisualStyleBackColor = True
        '
        'RButton_PDF
        '
        Me.RButton_PDF.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RButton_PDF.AutoSize = True
        Me.RButton_PDF.Location = New System.Drawing.Point(122, 11)
        Me.RButton_PDF.Name = "RButton_PDF"
        Me.RButton_PDF.Size = New System.Drawing.Size(113, 17)
        Me.RButton_PDF.TabIndex = 2
        Me.RButton_PDF.TabStop = True
        Me.RButton_PDF.Text = "PDF"
        Me.RButton_PDF.UseVisualStyleBackColor = True
        '
        'RButton_PdfPlus
        '
        Me.RButton_PdfPlus.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RButton_PdfPlus.AutoSize = True
        Me.RButton_PdfPlus.Location = New System.Drawing.Point(241, 11)
        Me.RButton_PdfPlus.Name = "RButton_PdfPlus"
        Me.RButton_PdfPlus.Size = New System.Drawing.Size(113, 17)
        Me.RButton_PdfPlus.TabIndex = 3
        Me.RButton_PdfPlus.TabStop = True
        Me.RButton_PdfPlus.Text = "PDFPlus"
        Me.RButton_PdfPlus.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel2, 4)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Btn_OK, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Btn_Cancel, 3, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(4, 413)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(586, 46)
        Me.TableLayoutPanel2.TabIndex = 10
        '
        'Btn_OK
        '
        Me.Btn_OK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_OK.Location = New System.Drawing.Point(295, 4)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(140, 37)
        Me.Btn_OK.TabIndex = 0
        Me.Btn_OK.Text = "OK"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Cancel.Location = New System.Drawing.Point(441, 4)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(142, 37)
        Me.Btn_Cancel.TabIndex = 1
        Me.Btn_Cancel.Text = "Abbrechen"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'Button_SelectFolder
        '
        Me.Button_SelectFolder.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button_SelectFolder.Location = New System.Drawing.Point(534, 48)
        Me.Button_SelectFolder.Name = "Button_SelectFolder"
        Me.Button_SelectFolder.Size = New System.Drawing.Size(26, 23)
        Me.Button_SelectFolder.TabIndex = 7
        Me.Button_SelectFolder.Text = "..."
        Me.Button_SelectFolder.UseVisualStyleBackColor = True
        '
        'CBox_lzw
        '
        Me.CBox_lzw.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.CBox_lzw, 2)
        Me.CBox_lzw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBox_lzw.Location = New System.Drawing.Point(426, 243)
        Me.CBox_lzw.Name = "CBox_lzw"
        Me.CBox_lzw.Size = New System.Drawing.Size(161, 34)
        Me.CBox_lzw.TabIndex = 14
        Me.CBox_lzw.Text = "lzw Kompression"
        Me.CBox_lzw.UseVisualStyleBackColor = True
        '
        'Label_Group
        '
        Me.Label_Group.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Group.AutoSize = True
        Me.Label_Group.Location = New System.Drawing.Point(3, 293)
        Me.Label_Group.Name = "Label_Group"
        Me.Label_Group.Size = New System.Drawing.Size(106, 13)
        Me.Label_Group.TabIndex = 15
        Me.Label_Group.Text = "Group"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel4.ColumnCount = 7
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel4, 3)
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel4.Controls.Add(Me.RB_Group5, 4, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.RB_Group4, 3, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.RB_Group3, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.RB_Group2, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.RB_Group1, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Btn_SelectIcon, 6, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.RB_OwnIcon, 5, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(112, 280)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(478, 40)
        Me.TableLayoutPanel4.TabIndex = 16
        '
        'Btn_SelectIcon
        '
        Me.Btn_SelectIcon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn_SelectIcon.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_SelectIcon.Location = New System.Drawing.Point(411, 3)
        Me.Btn_SelectIcon.Name = "Btn_SelectIcon"
        Me.Btn_SelectIcon.Size = New System.Drawing.Size(64, 34)
        Me.Btn_SelectIcon.TabIndex = 5
        Me.Btn_SelectIcon.Text = "select another icon"
        Me.Btn_SelectIcon.UseVisualStyleBackColor = True
        '
        'RB_OwnIcon
        '
        Me.RB_OwnIcon.Location = New System.Drawing.Point(343, 3)
        Me.RB_OwnIcon.Name = "RB_OwnIcon"
        Me.RB_OwnIcon.Size = New System.Drawing.Size(60, 32)
        Me.RB_OwnIcon.TabIndex = 6
        Me.RB_OwnIcon.TabStop = True
        Me.RB_OwnIcon.UseVisualStyleBackColor = True
        '
        'Label_FilenameGeneration
        '
        Me.Label_FilenameGeneration.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_FilenameGeneration.AutoSize = True
        Me.Label_FilenameGeneration.Location = New System.Drawing.Point(3, 133)
        Me.Label_FilenameGeneration.Name = "Label_FilenameGeneration"
        Me.Label_FilenameGeneration.Size = New System.Drawing.Size(106, 13)
        Me.Label_FilenameGeneration.TabIndex = 17
        Me.Label_FilenameGeneration.Text = "Filename generation"
        '
        'TBox_FilenameGeneration
        '
        Me.TBox_FilenameGeneration.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.TBox_FilenameGeneration, 2)
        Me.TBox_FilenameGeneration.Location = New System.Drawing.Point(115, 130)
        Me.TBox_FilenameGeneration.Name = "TBox_FilenameGeneration"
        Me.TBox_FilenameGeneration.Size = New System.Drawing.Size(386, 20)
        Me.TBox_FilenameGeneration.TabIndex = 18
        '
        'Btn_FilenameGenerationHelp
        '
        Me.Btn_FilenameGenerationHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_FilenameGenerationHelp.Location = New System.Drawing.Point(534, 127)
        Me.Btn_FilenameGenerationHelp.Name = "Btn_FilenameGenerationHelp"
        Me.Btn_FilenameGenerationHelp.Size = New System.Drawing.Size(25, 26)
        Me.Btn_FilenameGenerationHelp.TabIndex = 19
        Me.Btn_FilenameGenerationHelp.Text = "?"
        Me.Btn_FilenameGenerationHelp.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 4
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel5, 3)
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.04082!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.95918!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.Label_NextPersistentCounter, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.TBox_PersistCounter, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Btn_ResetPersistentCounter, 2, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Btn_SetPersistentCounter, 3, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(112, 160)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(478, 40)
        Me.TableLayoutPanel5.TabIndex = 20
        '
        'Label_NextPersistentCounter
        '
        Me.Label_NextPersistentCounter.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_NextPersistentCounter.AutoSize = True
        Me.Label_NextPersistentCounter.Location = New System.Drawing.Point(3, 13)
        Me.Label_NextPersistentCounter.Name = "Label_NextPersistentCounter"
        Me.Label_NextPersistentCounter.Size = New System.Drawing.Size(198, 13)
        Me.Label_NextPersistentCounter.TabIndex = 0
        Me.Label_NextPersistentCounter.Text = "next persistent counter value"
        '
        'TBox_PersistCounter
        '
        Me.TBox_PersistCounter.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_PersistCounter.Location = New System.Drawing.Point(207, 10)
        Me.TBox_PersistCounter.Name = "TBox_PersistCounter"
        Me.TBox_PersistCounter.ReadOnly = True
        Me.TBox_PersistCounter.Size = New System.Drawing.Size(182, 20)
        Me.TBox_PersistCounter.TabIndex = 1
        Me.TBox_PersistCounter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Btn_ResetPersistentCounter
        '
        Me.Btn_ResetPersistentCounter.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_ResetPersistentCounter.Location = New System.Drawing.Point(398, 8)
        Me.Btn_ResetPersistentCounter.Name = "Btn_ResetPersistentCounter"
        Me.Btn_ResetPersistentCounter.Size = New System.Drawing.Size(24, 24)
        Me.Btn_ResetPersistentCounter.TabIndex = 2
        Me.Btn_ResetPersistentCounter.Text = "R"
        Me.Btn_ResetPersistentCounter.UseVisualStyleBackColor = True
        '
        'Btn_SetPersistentCounter
        '
        Me.Btn_SetPersistentCounter.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_SetPersistentCounter.Location = New System.Drawing.Point(441, 8)
        Me.Btn_SetPersistentCounter.Name = "Btn_SetPersistentCounter"
        Me.Btn_SetPersistentCounter.Size = New System.Drawing.Size(24, 24)
        Me.Btn_SetPersistentCounter.TabIndex = 21
        Me.Btn_SetPersistentCounter.Text = "S"
        Me.Btn_SetPersistentCounter.UseVisualStyleBackColor = True
        '
        'CheckBox_SubFolderSelection
        '
        Me.CheckBox_SubFolderSelection.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_SubFolderSelection.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.CheckBox_SubFolderSelection, 3)
        Me.CheckBox_SubFolderSelection.Location = New System.Drawing.Point(115, 91)
        Me.CheckBox_SubFolderSelection.Name = "CheckBox_SubFolderSelection"
        Me.CheckBox_SubFolderSelection.Size = New System.Drawing.Size(472, 17)
        Me.CheckBox_SubFolderSelection.TabIndex = 13
        Me.CheckBox_SubFolderSelection.Text = "Show sub-folder selection dialog"
        Me.CheckBox_SubFolderSelection.UseVisualStyleBackColor = True
        '
        'Label_DeleteFileOnImport
        '
        Me.Label_DeleteFileOnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_DeleteFileOnImport.AutoSize = True
        Me.Label_DeleteFileOnImport.Location = New System.Drawing.Point(3, 327)
        Me.Label_DeleteFileOnImport.Name = "Label_DeleteFileOnImport"
        Me.Label_DeleteFileOnImport.Size = New System.Drawing.Size(106, 26)
        Me.Label_DeleteFileOnImport.TabIndex = 21
        Me.Label_DeleteFileOnImport.Text = "After successful file import"
        Me.Label_DeleteFileOnImport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBox_DeleteFileOnImport
        '
        Me.CBox_DeleteFileOnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBox_DeleteFileOnImport.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.CBox_DeleteFileOnImport, 3)
        Me.CBox_DeleteFileOnImport.Location = New System.Drawing.Point(115, 331)
        Me.CBox_DeleteFileOnImport.Name = "CBox_DeleteFileOnImport"
        Me.CBox_DeleteFileOnImport.Size = New System.Drawing.Size(472, 17)
        Me.CBox_DeleteFileOnImport.TabIndex = 22
        Me.CBox_DeleteFileOnImport.Text = "move imported file to Windows recycle bin"
        Me.CBox_DeleteFileOnImport.UseVisualStyleBackColor = True
        '
        'Label_VirtualSubFolders
        '
        Me.Label_VirtualSubFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_VirtualSubFolders.Location = New System.Drawing.Point(3, 360)
        Me.Label_VirtualSubFolders.Name = "Label_VirtualSubFolders"
        Me.Label_VirtualSubFolders.Size = New System.Drawing.Size(106, 40)
        Me.Label_VirtualSubFolders.TabIndex = 23
        Me.Label_VirtualSubFolders.Text = "Virtual sub folders"
        Me.Label_VirtualSubFolders.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBox_VirtualSubFolders
        '
        Me.CBox_VirtualSubFolders.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBox_VirtualSubFolders.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.CBox_VirtualSubFolders, 3)
        Me.CBox_VirtualSubFolders.Location = New System.Drawing.Point(115, 371)
        Me.CBox_VirtualSubFolders.Name = "CBox_VirtualSubFolders"
        Me.CBox_VirtualSubFolders.Size = New System.Drawing.Size(472, 17)
        Me.CBox_VirtualSubFolders.TabIndex = 24
        Me.CBox_VirtualSubFolders.Text = "show links in favourite folder as sub folder selection dialog"
        Me.CBox_VirtualSubFolders.UseVisualStyleBackColor = True
        '
        'RB_Group5
        '
        Me.RB_Group5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RB_Group5.Image = Global.TorriMex.My.Resources.Resources.ET2_white_28
        Me.RB_Group5.Location = New System.Drawing.Point(276, 4)
        Me.RB_Group5.Name = "RB_Group5"
        Me.RB_Group5.Size = New System.Drawing.Size(60, 32)
        Me.RB_Group5.TabIndex = 4
        Me.RB_Group5.TabStop = True
        Me.RB_Group5.UseVisualStyleBackColor = True
        '
        'RB_Group4
        '
        Me.RB_Group4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RB_Group4.Image = Global.TorriMex.My.Resources.Resources.ET2_red_28
        Me.RB_Group4.Location = New System.Drawing.Point(208, 4)
        Me.RB_Group4.Name = "RB_Group4"
        Me.RB_Group4.Size = New System.Drawing.Size(60, 32)
        Me.RB_Group4.TabIndex = 3
        Me.RB_Group4.TabStop = True
        Me.RB_Group4.UseVisualStyleBackColor = True
        '
        'RB_Group3
        '
        Me.RB_Group3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RB_Group3.Image = Global.TorriMex.My.Resources.Resources.ET2_yellow_28
        Me.RB_Group3.Location = New System.Drawing.Point(140, 4)
        Me.RB_Group3.Name = "RB_Group3"
        Me.RB_Group3.Size = New System.Drawing.Size(60, 32)
        Me.RB_Group3.TabIndex = 2
        Me.RB_Group3.TabStop = True
        Me.RB_Group3.UseVisualStyleBackColor = True
        '
        'RB_Group2
        '
        Me.RB_Group2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RB_Group2.Image = Global.TorriMex.My.Resources.Resources.ET2_green_28
        Me.RB_Group2.Location = New System.Drawing.Point(72, 4)
        Me.RB_Group2.Name = "RB_Group2"
        Me.RB_Group2.Size = New System.Drawing.Size(60, 32)
        Me.RB_Group2.TabIndex = 1
        Me.RB_Group2.TabStop = True
        Me.RB_Group2.UseVisualStyleBackColor = True
        '
        'RB_Group1
        '
        Me.RB_Group1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RB_Group1.Image = Global.TorriMex.My.Resources.Resources.ET2_blue_28
        Me.RB_Group1.Location = New System.Drawing.Point(4, 4)
        Me.RB_Group1.Name = "RB_Group1"
        Me.RB_Group1.Size = New System.Drawing.Size(60, 32)
        Me.RB_Group1.TabIndex = 0
        Me.RB_Group1.TabStop = True
        Me.RB_Group1.UseVisualStyleBackColor = True
        '
        'frmFavourite
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(590, 463)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFavourite"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmFavourite"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label_Name As System.Windows.Forms.Label
    Friend WithEvents Label_Path As System.Windows.Forms.Label
    Friend WithEvents Label_FileType As System.Windows.Forms.Label
    Friend WithEvents Label_Compression As System.Windows.Forms.Label
    Friend WithEvents TBox_Name As System.Windows.Forms.TextBox
    Friend WithEvents TBox_Path As System.Windows.Forms.TextBox
    Friend WithEvents Button_SelectFolder As System.Windows.Forms.Button
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents RButton_TIF As System.Windows.Forms.RadioButton
    Friend WithEvents RButton_JPG As System.Windows.Forms.RadioButton
    Friend WithEvents RButton_PDF As System.Windows.Forms.RadioButton
    Friend WithEvents RButton_PdfPlus As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox_SubFolderSelection As System.Windows.Forms.CheckBox
    Friend WithEvents CBox_lzw As System.Windows.Forms.CheckBox
    Friend WithEvents Label_Group As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents RB_Group5 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Group4 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Group3 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Group2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Group1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label_FilenameGeneration As System.Windows.Forms.Label
    Friend WithEvents TBox_FilenameGeneration As System.Windows.Forms.TextBox
    Friend WithEvents Btn_FilenameGenerationHelp As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label_NextPersistentCounter As System.Windows.Forms.Label
    Friend WithEvents TBox_PersistCounter As System.Windows.Forms.TextBox
    Friend WithEvents Btn_ResetPersistentCounter As System.Windows.Forms.Button
    Friend WithEvents Btn_SetPersistentCounter As System.Windows.Forms.Button
    Friend WithEvents Label_DeleteFileOnImport As System.Windows.Forms.Label
    Friend WithEvents CBox_DeleteFileOnImport As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_SelectIcon As System.Windows.Forms.Button
    Friend WithEvents RB_OwnIcon As System.Windows.Forms.RadioButton
    Friend WithEvents Label_VirtualSubFolders As Label
    Friend WithEvents CBox_VirtualSubFolders As CheckBox
End Class
