Partial Class MyAutoscanRibbon
    Inherits System.Windows.Forms.UserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MyAutoscanRibbon))
        Me.TLP_Sceye = New System.Windows.Forms.TableLayoutPanel()
        Me.Label_AutoModes = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.ARTButton_Sceye_AutoScan = New TorriMex.AutoScanRibbonToggleButton()
        Me.ARTButton_Sceye_AutoGroup = New TorriMex.AutoScanRibbonToggleButton()
        Me.ARTButton_Sceye_AutoSave = New TorriMex.AutoScanRibbonToggleButton()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TBox_Sceye_Autoname = New System.Windows.Forms.TextBox()
        Me.ARTButton_Sceye_AutoCrop = New TorriMex.AutoScanRibbonToggleButton()
        Me.Label_Sceye_Autoname = New System.Windows.Forms.Label()
        Me.TLP_ScanSettings_Brightness = New System.Windows.Forms.TableLayoutPanel()
        Me.Btn_Sceye_BrightnessPlus = New System.Windows.Forms.Button()
        Me.Btn_Sceye_Brightness_Minus = New System.Windows.Forms.Button()
        Me.Btn_Sceye_BrightnessAuto = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TLP_ScanSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.ARTButton_Sceye_Colormode_Color = New TorriMex.AutoScanRibbonToggleButton()
        Me.ARTButton_Sceye_Colormode_Grayscale = New TorriMex.AutoScanRibbonToggleButton()
        Me.ARTButton_Sceye_Colormode_BlackWhite = New TorriMex.AutoScanRibbonToggleButton()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBox_Sceye_Filter = New System.Windows.Forms.ComboBox()
        Me.CBox_Sceye_AutoWhiteBalance = New System.Windows.Forms.ComboBox()
        Me.Panel_Resolution = New System.Windows.Forms.Panel()
        Me.CBox_Sceye_Resolution = New System.Windows.Forms.ComboBox()
        Me.Panel_ColormodeMarker = New System.Windows.Forms.Panel()
        Me.Label_ScanSettings = New System.Windows.Forms.Label()
        Me.Label_DeviceSettings = New System.Windows.Forms.Label()
        Me.TLP_DeviceSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.ARTButton_Sceye_Light = New TorriMex.AutoScanRibbonToggleButtonMulti()
        Me.ARTButton_Sceye_Laser = New TorriMex.AutoScanRibbonToggleButton()
        Me.Label_Sceye_Brightness = New System.Windows.Forms.Label()
        Me.Btn_Sceye_SizeCalibration = New System.Windows.Forms.Button()
        Me.Label_Sceye_SizeCalibration = New System.Windows.Forms.Label()
        Me.MainTLP = New System.Windows.Forms.TableLayoutPanel()
        Me.TLP_Docs = New System.Windows.Forms.TableLayoutPanel()
        Me.Label_Docs_Edit = New System.Windows.Forms.Label()
        Me.TLP_Docs_Edit = New System.Windows.Forms.TableLayoutPanel()
        Me.RButton_Docs_Rename = New TorriMex.AutoScanRibbonButton()
        Me.RButton_Docs_Split = New TorriMex.AutoScanRibbonButton()
        Me.RButton_Docs_Merge = New TorriMex.AutoScanRibbonButton()
        Me.RButton_Docs_Delete = New TorriMex.AutoScanRibbonButton()
        Me.TLP_Docs_ThumbnailSize = New System.Windows.Forms.TableLayoutPanel()
        Me.TBar_Docs_ThumbnailSize = New System.Windows.Forms.TrackBar()
        Me.Label_Docs_ThumbnailSize = New System.Windows.Forms.Label()
        Me.Label_Docs_Fill = New System.Windows.Forms.Label()
        Me.RButton_Docs_Trashbox = New TorriMex.AutoScanRibbonButton()
        Me.Label_Docs_Trashbox = New System.Windows.Forms.Label()
        Me.Label_Tab_Sceye = New System.Windows.Forms.Label()
        Me.Label_Tab_Docs = New System.Windows.Forms.Label()
        Me.TLP_Pages = New System.Windows.Forms.TableLayoutPanel()
        Me.Label_Edit = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ARTButton_Pages_Cut = New TorriMex.AutoScanRibbonToggleButton()
        Me.ARTButton_Pages_Copy = New TorriMex.AutoScanRibbonToggleButton()
        Me.ARTButton_Pages_Paste = New TorriMex.AutoScanRibbonToggleButton()
        Me.Label_Pages_Clipboard = New System.Windows.Forms.Label()
        Me.TLP_Pages_Rotate = New System.Windows.Forms.TableLayoutPanel()
        Me.Btn_Pages_RotateLeft = New System.Windows.Forms.Button()
        Me.Btn_Pages_RotateRight = New System.Windows.Forms.Button()
        Me.TLP_Pages_BorderRemoval = New System.Windows.Forms.TableLayoutPanel()
        Me.TBar_Pages_BorderRemoval = New System.Windows.Forms.TrackBar()
        Me.Btn_Pages_BorderRemoval_Minus = New System.Windows.Forms.Button()
        Me.Btn_Pages_BorderRemoval_Plus = New System.Windows.Forms.Button()
        Me.Label_Pages_Rotate = New System.Windows.Forms.Label()
        Me.TLP_Pages_PostProcessing = New System.Windows.Forms.TableLayoutPanel()
        Me.TBar_Pages_Brightness = New System.Windows.Forms.TrackBar()
        Me.TBar_Pages_Saturation = New System.Windows.Forms.TrackBar()
        Me.Btn_Pages_Brightness_Minus = New System.Windows.Forms.Button()
        Me.Btn_Pages_Saturation_Minus = New System.Windows.Forms.Button()
        Me.Btn_Pages_Brightness_Plus = New System.Windows.Forms.Button()
        Me.Btn_Pages_Saturation_Plus = New System.Windows.Forms.Button()
        Me.RButton_Pages_ShowPages = New TorriMex.AutoScanRibbonButton()
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label_Pages_BorderRemoval = New System.Windows.Forms.Label()
        Me.Btn_Pages_BorderRemovalSettings = New System.Windows.Forms.Button()
        Me.TableLayoutPanel11 = New System.Windows.Forms.TableLayoutPanel()
        Me.Btn_Pages_PostProcessingSettings = New System.Windows.Forms.Button()
        Me.Label_Pages_PostProcessing = New System.Windows.Forms.Label()
        Me.Label_Tab_Pages = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButtonEN = New System.Windows.Forms.Button()
        Me.ButtonDE = New System.Windows.Forms.Button()
        Me.TLP_Extras = New System.Windows.Forms.TableLayoutPanel()
        Me.RButton_Extras_Settings = New TorriMex.AutoScanRibbonButton()
        Me.RButton_Extras_Bookmode = New TorriMex.AutoScanRibbonButton()
        Me.RButton_Extras_Timescan = New TorriMex.AutoScanRibbonButton()
        Me.RButton_Extras_Multiscan = New TorriMex.AutoScanRibbonButton()
        Me.Label_Tab_Extras = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.WhiteBalanceTooltipMultiline = New System.Windows.Forms.ToolTip(Me.components)
        Me.TLP_Sceye.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TLP_ScanSettings_Brightness.SuspendLayout()
        Me.TLP_ScanSettings.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.Panel_Resolution.SuspendLayout()
        Me.TLP_DeviceSettings.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.MainTLP.SuspendLayout()
        Me.TLP_Docs.SuspendLayout()
        Me.TLP_Docs_Edit.SuspendLayout()
        Me.TLP_Docs_ThumbnailSize.SuspendLayout()
        CType(Me.TBar_Docs_ThumbnailSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TLP_Pages.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TLP_Pages_Rotate.SuspendLayout()
        Me.TLP_Pages_BorderRemoval.SuspendLayout()
        CType(Me.TBar_Pages_BorderRemoval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TLP_Pages_PostProcessing.SuspendLayout()
        CType(Me.TBar_Pages_Brightness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBar_Pages_Saturation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel10.SuspendLayout()
        Me.TableLayoutPanel11.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TLP_Extras.SuspendLayout()
        Me.SuspendLayout()
        'TLP_Sceye
        Me.TLP_Sceye.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TLP_Sceye.ColumnCount = 7
        Me.MainTLP.SetColumnSpan(Me.TLP_Sceye, 5)
        Me.TLP_Sceye.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 296.0!))
        Me.TLP_Sceye.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 532.0!))
        Me.TLP_Sceye.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TLP_Sceye.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TLP_Sceye.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Sceye.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TLP_Sceye.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TLP_Sceye.Controls.Add(Me.Label_AutoModes, 0, 1)
        Me.TLP_Sceye.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TLP_Sceye.Controls.Add(Me.TLP_ScanSettings_Brightness, 2, 0)
        Me.TLP_Sceye.Controls.Add(Me.Label9, 4, 1)
        Me.TLP_Sceye.Controls.Add(Me.TLP_ScanSettings, 1, 0)
        Me.TLP_Sceye.Controls.Add(Me.Label_ScanSettings, 1, 1)
        Me.TLP_Sceye.Controls.Add(Me.Label_DeviceSettings, 3, 1)
        Me.TLP_Sceye.Controls.Add(Me.TLP_DeviceSettings, 3, 0)
        Me.TLP_Sceye.Controls.Add(Me.Label_Sceye_Brightness, 2, 1)
        Me.TLP_Sceye.Controls.Add(Me.Btn_Sceye_SizeCalibration, 6, 0)
        Me.TLP_Sceye.Controls.Add(Me.Label_Sceye_SizeCalibration, 6, 1)
        Me.TLP_Sceye.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Sceye.Location = New System.Drawing.Point(0, 30)
        Me.TLP_Sceye.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP_Sceye.Name = "TLP_Sceye"
        Me.TLP_Sceye.RowCount = 2
        Me.TLP_Sceye.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Sceye.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_Sceye.Size = New System.Drawing.Size(1864, 130)
        Me.TLP_Sceye.TabIndex = 0
        'Label_AutoModes
        Me.Label_AutoModes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_AutoModes.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_AutoModes.Location = New System.Drawing.Point(0, 110)
        Me.Label_AutoModes.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_AutoModes.Name = "Label_AutoModes"
        Me.Label_AutoModes.Size = New System.Drawing.Size(296, 20)
        Me.Label_AutoModes.TabIndex = 0
        Me.Label_AutoModes.Text = "Erfassen"
        Me.Label_AutoModes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'TableLayoutPanel2
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 146.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel4, 2, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(296, 110)
        Me.TableLayoutPanel2.TabIndex = 3
        'TableLayoutPanel3
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.ARTButton_Sceye_AutoScan, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.ARTButton_Sceye_AutoGroup, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.ARTButton_Sceye_AutoSave, 0, 2)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 5)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(150, 105)
        Me.TableLayoutPanel3.TabIndex = 1
        'ARTButton_Sceye_AutoScan
        Me.ARTButton_Sceye_AutoScan.AdditionalData = Nothing
        Me.ARTButton_Sceye_AutoScan.ButtonState = TorriMex.AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
        Me.ARTButton_Sceye_AutoScan.ButtonTooltip = Nothing
        Me.ARTButton_Sceye_AutoScan.Location = New System.Drawing.Point(0, 0)
        Me.ARTButton_Sceye_AutoScan.Margin = New System.Windows.Forms.Padding(0)
        Me.ARTButton_Sceye_AutoScan.Name = "ARTButton_Sceye_AutoScan"
        Me.ARTButton_Sceye_AutoScan.Size = New System.Drawing.Size(135, 32)
        Me.ARTButton_Sceye_AutoScan.TabIndex = 2
        Me.ARTButton_Sceye_AutoScan.ToggleButtonEnabled = True
        Me.ARTButton_Sceye_AutoScan.ToggleButtonText = "Button"
        Me.ARTButton_Sceye_AutoScan.ToggleButtonTextSecondLine = ""
        'ARTButton_Sceye_AutoGroup
        Me.ARTButton_Sceye_AutoGroup.AdditionalData = Nothing
        Me.ARTButton_Sceye_AutoGroup.ButtonState = TorriMex.AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.Disabled
        Me.ARTButton_Sceye_AutoGroup.ButtonTooltip = Nothing
        Me.ARTButton_Sceye_AutoGroup.Location = New System.Drawing.Point(0, 32)
        Me.ARTButton_Sceye_AutoGroup.Margin = New System.Windows.Forms.Padding(0)
        Me.ARTButton_Sceye_AutoGroup.Name = "ARTButton_Sceye_AutoGroup"
        Me.ARTButton_Sceye_AutoGroup.Size = New System.Drawing.Size(135, 32)
        Me.ARTButton_Sceye_AutoGroup.TabIndex = 3
        Me.ARTButton_Sceye_AutoGroup.ToggleButtonEnabled = True
        Me.ARTButton_Sceye_AutoGroup.ToggleButtonText = "Button"
        Me.ARTButton_Sceye_AutoGroup.ToggleButtonTextSecondLine = ""
        'ARTButton_Sceye_AutoSave
        Me.ARTButton_Sceye_AutoSave.AdditionalData = Nothing
        Me.ARTButton_Sceye_AutoSave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ARTButton_Sceye_AutoSave.ButtonState = TorriMex.AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
        Me.ARTButton_Sceye_AutoSave.ButtonTooltip = Nothing
        Me.ARTButton_Sceye_AutoSave.Location = New System.Drawing.Point(0, 64)
        Me.ARTButton_Sceye_AutoSave.Margin = New System.Windows.Forms.Padding(0)
        Me.ARTButton_Sceye_AutoSave.Name = "ARTButton_Sceye_AutoSave"
        Me.ARTButton_Sceye_AutoSave.Size = New System.Drawing.Size(135, 41)
        Me.ARTButton_Sceye_AutoSave.TabIndex = 4
        Me.ARTButton_Sceye_AutoSave.ToggleButtonEnabled = True
        Me.ARTButton_Sceye_AutoSave.ToggleButtonText = "Button"
        Me.ARTButton_Sceye_AutoSave.ToggleButtonTextSecondLine = ""
        'TableLayoutPanel4
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.TBox_Sceye_Autoname, 0, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.ARTButton_Sceye_AutoCrop, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label_Sceye_Autoname, 0, 2)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(150, 5)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 4
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(146, 105)
        Me.TableLayoutPanel4.TabIndex = 3
        'TBox_Sceye_Autoname
        Me.TBox_Sceye_Autoname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_Sceye_Autoname.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TBox_Sceye_Autoname.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBox_Sceye_Autoname.Location = New System.Drawing.Point(5, 74)
        Me.TBox_Sceye_Autoname.Margin = New System.Windows.Forms.Padding(5, 0, 10, 0)
        Me.TBox_Sceye_Autoname.Name = "TBox_Sceye_Autoname"
        Me.TBox_Sceye_Autoname.ReadOnly = True
        Me.TBox_Sceye_Autoname.Size = New System.Drawing.Size(131, 20)
        Me.TBox_Sceye_Autoname.TabIndex = 2
        'ARTButton_Sceye_AutoCrop
        Me.ARTButton_Sceye_AutoCrop.AdditionalData = Nothing
        Me.ARTButton_Sceye_AutoCrop.ButtonState = TorriMex.AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
        Me.ARTButton_Sceye_AutoCrop.ButtonTooltip = Nothing
        Me.ARTButton_Sceye_AutoCrop.Location = New System.Drawing.Point(0, 0)
        Me.ARTButton_Sceye_AutoCrop.Margin = New System.Windows.Forms.Padding(0)
        Me.ARTButton_Sceye_AutoCrop.Name = "ARTButton_Sceye_AutoCrop"
        Me.ARTButton_Sceye_AutoCrop.Size = New System.Drawing.Size(135, 32)
        Me.ARTButton_Sceye_AutoCrop.TabIndex = 3
        Me.ARTButton_Sceye_AutoCrop.ToggleButtonEnabled = True
        Me.ARTButton_Sceye_AutoCrop.ToggleButtonText = "Button"
        Me.ARTButton_Sceye_AutoCrop.ToggleButtonTextSecondLine = ""
        'Label_Sceye_Autoname
        Me.Label_Sceye_Autoname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Sceye_Autoname.Location = New System.Drawing.Point(3, 51)
        Me.Label_Sceye_Autoname.Name = "Label_Sceye_Autoname"
        Me.Label_Sceye_Autoname.Size = New System.Drawing.Size(140, 23)
        Me.Label_Sceye_Autoname.TabIndex = 4
        Me.Label_Sceye_Autoname.Text = "Autoname:"
        Me.Label_Sceye_Autoname.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        'TLP_ScanSettings_Brightness
        Me.TLP_ScanSettings_Brightness.ColumnCount = 2
        Me.TLP_ScanSettings_Brightness.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 87.0!))
        Me.TLP_ScanSettings_Brightness.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_ScanSettings_Brightness.Controls.Add(Me.Btn_Sceye_BrightnessPlus, 1, 0)
        Me.TLP_ScanSettings_Brightness.Controls.Add(Me.Btn_Sceye_Brightness_Minus, 1, 1)
        Me.TLP_ScanSettings_Brightness.Controls.Add(Me.Btn_Sceye_BrightnessAuto, 0, 0)
        Me.TLP_ScanSettings_Brightness.Location = New System.Drawing.Point(828, 0)
        Me.TLP_ScanSettings_Brightness.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP_ScanSettings_Brightness.Name = "TLP_ScanSettings_Brightness"
        Me.TLP_ScanSettings_Brightness.RowCount = 2
        Me.TLP_ScanSettings_Brightness.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_ScanSettings_Brightness.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_ScanSettings_Brightness.Size = New System.Drawing.Size(150, 104)
        Me.TLP_ScanSettings_Brightness.TabIndex = 2
        'Btn_Sceye_BrightnessPlus
        Me.Btn_Sceye_BrightnessPlus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Btn_Sceye_BrightnessPlus.BackgroundImage = My.Resources.Resources.brightness_plus_32
        Me.Btn_Sceye_BrightnessPlus.FlatAppearance.BorderSize = 0
        Me.Btn_Sceye_BrightnessPlus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Sceye_BrightnessPlus.Location = New System.Drawing.Point(94, 17)
        Me.Btn_Sceye_BrightnessPlus.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.Btn_Sceye_BrightnessPlus.Name = "Btn_Sceye_BrightnessPlus"
        Me.Btn_Sceye_BrightnessPlus.Size = New System.Drawing.Size(32, 32)
        Me.Btn_Sceye_BrightnessPlus.TabIndex = 3
        Me.Btn_Sceye_BrightnessPlus.UseVisualStyleBackColor = True
        'Btn_Sceye_Brightness_Minus
        Me.Btn_Sceye_Brightness_Minus.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Btn_Sceye_Brightness_Minus.BackgroundImage = My.Resources.Resources.brightness_minus_32
        Me.Btn_Sceye_Brightness_Minus.FlatAppearance.BorderSize = 0
        Me.Btn_Sceye_Brightness_Minus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Sceye_Brightness_Minus.Location = New System.Drawing.Point(94, 55)
        Me.Btn_Sceye_Brightness_Minus.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.Btn_Sceye_Brightness_Minus.Name = "Btn_Sceye_Brightness_Minus"
        Me.Btn_Sceye_Brightness_Minus.Size = New System.Drawing.Size(32, 32)
        Me.Btn_Sceye_Brightness_Minus.TabIndex = 4
        Me.Btn_Sceye_Brightness_Minus.UseVisualStyleBackColor = True
        'Btn_Sceye_BrightnessAuto
        Me.Btn_Sceye_BrightnessAuto.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Sceye_BrightnessAuto.BackgroundImage = My.Resources.Resources.Autobrightness
        Me.Btn_Sceye_BrightnessAuto.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_Sceye_BrightnessAuto.FlatAppearance.BorderSize = 0
        Me.Btn_Sceye_BrightnessAuto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Sceye_BrightnessAuto.Location = New System.Drawing.Point(12, 17)
        Me.Btn_Sceye_BrightnessAuto.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.Btn_Sceye_BrightnessAuto.Name = "Btn_Sceye_BrightnessAuto"
        Me.TLP_ScanSettings_Brightness.SetRowSpan(Me.Btn_Sceye_BrightnessAuto, 2)
        Me.Btn_Sceye_BrightnessAuto.Size = New System.Drawing.Size(70, 70)
        Me.Btn_Sceye_BrightnessAuto.TabIndex = 5
        Me.Btn_Sceye_BrightnessAuto.UseVisualStyleBackColor = True
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Location = New System.Drawing.Point(1128, 110)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(386, 20)
        Me.Label9.TabIndex = 10
        'TLP_ScanSettings
        Me.TLP_ScanSettings.ColumnCount = 3
        Me.TLP_ScanSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TLP_ScanSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TLP_ScanSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_ScanSettings.Controls.Add(Me.TableLayoutPanel5, 1, 0)
        Me.TLP_ScanSettings.Controls.Add(Me.TableLayoutPanel6, 2, 0)
        Me.TLP_ScanSettings.Controls.Add(Me.Panel_ColormodeMarker, 0, 0)
        Me.TLP_ScanSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_ScanSettings.Location = New System.Drawing.Point(296, 0)
        Me.TLP_ScanSettings.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP_ScanSettings.Name = "TLP_ScanSettings"
        Me.TLP_ScanSettings.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.TLP_ScanSettings.RowCount = 1
        Me.TLP_ScanSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_ScanSettings.Size = New System.Drawing.Size(532, 110)
        Me.TLP_ScanSettings.TabIndex = 14
        'TableLayoutPanel5
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.ARTButton_Sceye_Colormode_Color, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.ARTButton_Sceye_Colormode_Grayscale, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.ARTButton_Sceye_Colormode_BlackWhite, 0, 2)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(12, 5)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0, 5, 5, 0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 3
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(155, 105)
        Me.TableLayoutPanel5.TabIndex = 0
        'ARTButton_Sceye_Colormode_Color
        Me.ARTButton_Sceye_Colormode_Color.AdditionalData = Nothing
        Me.ARTButton_Sceye_Colormode_Color.ButtonState = TorriMex.AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
        Me.ARTButton_Sceye_Colormode_Color.ButtonTooltip = Nothing
        Me.ARTButton_Sceye_Colormode_Color.Location = New System.Drawing.Point(0, 0)
        Me.ARTButton_Sceye_Colormode_Color.Margin = New System.Windows.Forms.Padding(0)
        Me.ARTButton_Sceye_Colormode_Color.Name = "ARTButton_Sceye_Colormode_Color"
        Me.ARTButton_Sceye_Colormode_Color.Size = New System.Drawing.Size(63, 32)
        Me.ARTButton_Sceye_Colormode_Color.TabIndex = 3
        Me.ARTButton_Sceye_Colormode_Color.ToggleButtonEnabled = True
        Me.ARTButton_Sceye_Colormode_Color.ToggleButtonText = "Button"
        Me.ARTButton_Sceye_Colormode_Color.ToggleButtonTextSecondLine = ""
        'ARTButton_Sceye_Colormode_Grayscale
        Me.ARTButton_Sceye_Colormode_Grayscale.AdditionalData = Nothing
        Me.ARTButton_Sceye_Colormode_Grayscale.ButtonState = TorriMex.AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
        Me.ARTButton_Sceye_Colormode_Grayscale.ButtonTooltip = Nothing
        Me.ARTButton_Sceye_Colormode_Grayscale.Location = New System.Drawing.Point(0, 32)
        Me.ARTButton_Sceye_Colormode_Grayscale.Margin = New System.Windows.Forms.Padding(0)
        Me.ARTButton_Sceye_Colormode_Grayscale.Name = "ARTButton_Sceye_Colormode_Grayscale"
        Me.ARTButton_Sceye_Colormode_Grayscale.Size = New System.Drawing.Size(63, 32)
        Me.ARTButton_Sceye_Colormode_Grayscale.TabIndex = 4
        Me.ARTButton_Sceye_Colormode_Grayscale.ToggleButtonEnabled = True
        Me.ARTButton_Sceye_Colormode_Grayscale.ToggleButtonText = "Button"
        Me.ARTButton_Sceye_Colormode_Grayscale.ToggleButtonTextSecondLine = ""
        'ARTButton_Sceye_Colormode_BlackWhite
        Me.ARTButton_Sceye_Colormode_BlackWhite.AdditionalData = Nothing
        Me.ARTButton_Sceye_Colormode_BlackWhite.ButtonState = TorriMex.AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
        Me.ARTButton_Sceye_Colormode_BlackWhite.ButtonTooltip = Nothing
        Me.ARTButton_Sceye_Colormode_BlackWhite.Location = New System.Drawing.Point(0, 64)
        Me.ARTButton_Sceye_Colormode_BlackWhite.Margin = New System.Windows.Forms.Padding(0)
        Me.ARTButton_Sceye_Colormode_BlackWhite.Name = "ARTButton_Sceye_Colormode_BlackWhite"
        Me.ARTButton_Sceye_Colormode_BlackWhite.Size = New System.Drawing.Size(63, 32)
        Me.ARTButton_Sceye_Colormode_BlackWhite.TabIndex = 5
        Me.ARTButton_Sceye_Colormode_BlackWhite.ToggleButtonEnabled = True
        Me.ARTButton_Sceye_Colormode_BlackWhite.ToggleButtonText = "Button"
        Me.ARTButton_Sceye_Colormode_BlackWhite.ToggleButtonTextSecondLine = ""
        'TableLayoutPanel6
        Me.TableLayoutPanel6.ColumnCount = 1
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.CBox_Sceye_Filter, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.CBox_Sceye_AutoWhiteBalance, 0, 2)
        Me.TableLayoutPanel6.Controls.Add(Me.Panel_Resolution, 0, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(175, 3)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 3
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(352, 104)
        Me.TableLayoutPanel6.TabIndex = 1
        'CBox_Sceye_Filter
        Me.CBox_Sceye_Filter.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBox_Sceye_Filter.FormattingEnabled = True
        Me.CBox_Sceye_Filter.Location = New System.Drawing.Point(3, 37)
        Me.CBox_Sceye_Filter.Name = "CBox_Sceye_Filter"
        Me.CBox_Sceye_Filter.Size = New System.Drawing.Size(346, 21)
        Me.CBox_Sceye_Filter.TabIndex = 1
        'CBox_Sceye_AutoWhiteBalance
        Me.CBox_Sceye_AutoWhiteBalance.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBox_Sceye_AutoWhiteBalance.FormattingEnabled = True
        Me.CBox_Sceye_AutoWhiteBalance.Location = New System.Drawing.Point(3, 73)
        Me.CBox_Sceye_AutoWhiteBalance.Name = "CBox_Sceye_AutoWhiteBalance"
        Me.CBox_Sceye_AutoWhiteBalance.Size = New System.Drawing.Size(346, 21)
        Me.CBox_Sceye_AutoWhiteBalance.TabIndex = 2
        'Panel_Resolution
        Me.Panel_Resolution.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Resolution.Controls.Add(Me.CBox_Sceye_Resolution)
        Me.Panel_Resolution.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Resolution.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Resolution.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_Resolution.Name = "Panel_Resolution"
        Me.Panel_Resolution.Size = New System.Drawing.Size(352, 32)
        Me.Panel_Resolution.TabIndex = 3
        'CBox_Sceye_Resolution
        Me.CBox_Sceye_Resolution.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBox_Sceye_Resolution.BackColor = System.Drawing.SystemColors.Window
        Me.CBox_Sceye_Resolution.FormattingEnabled = True
        Me.CBox_Sceye_Resolution.Location = New System.Drawing.Point(77, 8)
        Me.CBox_Sceye_Resolution.Name = "CBox_Sceye_Resolution"
        Me.CBox_Sceye_Resolution.Size = New System.Drawing.Size(206, 21)
        Me.CBox_Sceye_Resolution.TabIndex = 0
        'Panel_ColormodeMarker
        Me.Panel_ColormodeMarker.BackColor = System.Drawing.Color.Transparent
        Me.Panel_ColormodeMarker.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_ColormodeMarker.Location = New System.Drawing.Point(3, 3)
        Me.Panel_ColormodeMarker.Name = "Panel_ColormodeMarker"
        Me.Panel_ColormodeMarker.Size = New System.Drawing.Size(6, 104)
        Me.Panel_ColormodeMarker.TabIndex = 2
        'Label_ScanSettings
        Me.Label_ScanSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_ScanSettings.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_ScanSettings.Location = New System.Drawing.Point(296, 110)
        Me.Label_ScanSettings.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_ScanSettings.Name = "Label_ScanSettings"
        Me.Label_ScanSettings.Size = New System.Drawing.Size(532, 20)
        Me.Label_ScanSettings.TabIndex = 15
        Me.Label_ScanSettings.Text = "Label1"
        Me.Label_ScanSettings.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label_DeviceSettings
        Me.Label_DeviceSettings.AutoSize = True
        Me.Label_DeviceSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_DeviceSettings.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_DeviceSettings.Location = New System.Drawing.Point(978, 110)
        Me.Label_DeviceSettings.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_DeviceSettings.Name = "Label_DeviceSettings"
        Me.Label_DeviceSettings.Size = New System.Drawing.Size(150, 20)
        Me.Label_DeviceSettings.TabIndex = 16
        Me.Label_DeviceSettings.Text = "Label1"
        Me.Label_DeviceSettings.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'TLP_DeviceSettings
        Me.TLP_DeviceSettings.ColumnCount = 1
        Me.TLP_DeviceSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_DeviceSettings.Controls.Add(Me.TableLayoutPanel7, 0, 0)
        Me.TLP_DeviceSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_DeviceSettings.Location = New System.Drawing.Point(978, 0)
        Me.TLP_DeviceSettings.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP_DeviceSettings.Name = "TLP_DeviceSettings"
        Me.TLP_DeviceSettings.RowCount = 1
        Me.TLP_DeviceSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_DeviceSettings.Size = New System.Drawing.Size(150, 110)
        Me.TLP_DeviceSettings.TabIndex = 17
        'TableLayoutPanel7
        Me.TableLayoutPanel7.ColumnCount = 1
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.ARTButton_Sceye_Light, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.ARTButton_Sceye_Laser, 0, 3)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 5
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 11.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 11.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(144, 104)
        Me.TableLayoutPanel7.TabIndex = 0
        'ARTButton_Sceye_Light
        Me.ARTButton_Sceye_Light.AdditionalData = Nothing
        Me.ARTButton_Sceye_Light.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ARTButton_Sceye_Light.ButtonState = 1
        Me.ARTButton_Sceye_Light.ButtonTooltip = Nothing
        Me.ARTButton_Sceye_Light.Location = New System.Drawing.Point(12, 10)
        Me.ARTButton_Sceye_Light.Margin = New System.Windows.Forms.Padding(0)
        Me.ARTButton_Sceye_Light.Name = "ARTButton_Sceye_Light"
        Me.ARTButton_Sceye_Light.Size = New System.Drawing.Size(120, 32)
        Me.ARTButton_Sceye_Light.TabIndex = 2
        Me.ARTButton_Sceye_Light.ToggleButtonEnabled = True
        Me.ARTButton_Sceye_Light.ToggleButtonText = "Button"
        Me.ARTButton_Sceye_Light.ToggleButtonTextSecondLine = ""
        Me.ARTButton_Sceye_Light.TwoStageMode = False
        'ARTButton_Sceye_Laser
        Me.ARTButton_Sceye_Laser.AdditionalData = Nothing
        Me.ARTButton_Sceye_Laser.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ARTButton_Sceye_Laser.ButtonState = TorriMex.AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
        Me.ARTButton_Sceye_Laser.ButtonTooltip = Nothing
        Me.ARTButton_Sceye_Laser.Location = New System.Drawing.Point(12, 53)
        Me.ARTButton_Sceye_Laser.Margin = New System.Windows.Forms.Padding(0)
        Me.ARTButton_Sceye_Laser.Name = "ARTButton_Sceye_Laser"
        Me.ARTButton_Sceye_Laser.Size = New System.Drawing.Size(120, 32)
        Me.ARTButton_Sceye_Laser.TabIndex = 3
        Me.ARTButton_Sceye_Laser.ToggleButtonEnabled = True
        Me.ARTButton_Sceye_Laser.ToggleButtonText = "Button"
        Me.ARTButton_Sceye_Laser.ToggleButtonTextSecondLine = ""
        'Label_Sceye_Brightness
        Me.Label_Sceye_Brightness.AutoSize = True
        Me.Label_Sceye_Brightness.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Sceye_Brightness.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Sceye_Brightness.Location = New System.Drawing.Point(828, 110)
        Me.Label_Sceye_Brightness.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_Sceye_Brightness.Name = "Label_Sceye_Brightness"
        Me.Label_Sceye_Brightness.Size = New System.Drawing.Size(150, 20)
        Me.Label_Sceye_Brightness.TabIndex = 21
        Me.Label_Sceye_Brightness.Text = "Brightness"
        Me.Label_Sceye_Brightness.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Btn_Sceye_SizeCalibration
        Me.Btn_Sceye_SizeCalibration.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Sceye_SizeCalibration.BackgroundImage = My.Resources.Resources.Calibration_icon_r_edit2
        Me.Btn_Sceye_SizeCalibration.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_Sceye_SizeCalibration.FlatAppearance.BorderSize = 0
        Me.Btn_Sceye_SizeCalibration.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Sceye_SizeCalibration.Location = New System.Drawing.Point(1729, 20)
        Me.Btn_Sceye_SizeCalibration.Name = "Btn_Sceye_SizeCalibration"
        Me.Btn_Sceye_SizeCalibration.Size = New System.Drawing.Size(70, 70)
        Me.Btn_Sceye_SizeCalibration.TabIndex = 22
        Me.Btn_Sceye_SizeCalibration.UseVisualStyleBackColor = True
        Me.Btn_Sceye_SizeCalibration.Visible = False
        'Label_Sceye_SizeCalibration
        Me.Label_Sceye_SizeCalibration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Sceye_SizeCalibration.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Sceye_SizeCalibration.Location = New System.Drawing.Point(1667, 110)
        Me.Label_Sceye_SizeCalibration.Name = "Label_Sceye_SizeCalibration"
        Me.Label_Sceye_SizeCalibration.Size = New System.Drawing.Size(194, 20)
        Me.Label_Sceye_SizeCalibration.TabIndex = 23
        Me.Label_Sceye_SizeCalibration.Text = "Label1"
        Me.Label_Sceye_SizeCalibration.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label_Sceye_SizeCalibration.Visible = False
        'MainTLP
        Me.MainTLP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MainTLP.ColumnCount = 5
        Me.MainTLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.MainTLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.MainTLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.MainTLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.MainTLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainTLP.Controls.Add(Me.TLP_Docs, 0, 2)
        Me.MainTLP.Controls.Add(Me.TLP_Sceye, 0, 1)
        Me.MainTLP.Controls.Add(Me.Label_Tab_Sceye, 0, 0)
        Me.MainTLP.Controls.Add(Me.Label_Tab_Docs, 1, 0)
        Me.MainTLP.Controls.Add(Me.TLP_Pages, 0, 3)
        Me.MainTLP.Controls.Add(Me.Label_Tab_Pages, 2, 0)
        Me.MainTLP.Controls.Add(Me.Panel1, 4, 0)
        Me.MainTLP.Controls.Add(Me.TLP_Extras, 0, 4)
        Me.MainTLP.Controls.Add(Me.Label_Tab_Extras, 3, 0)
        Me.MainTLP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTLP.Location = New System.Drawing.Point(0, 0)
        Me.MainTLP.Name = "MainTLP"
        Me.MainTLP.RowCount = 5
        Me.MainTLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.MainTLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.MainTLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.MainTLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.MainTLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.MainTLP.Size = New System.Drawing.Size(1864, 566)
        Me.MainTLP.TabIndex = 1
        'TLP_Docs
        Me.TLP_Docs.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TLP_Docs.ColumnCount = 5
        Me.MainTLP.SetColumnSpan(Me.TLP_Docs, 5)
        Me.TLP_Docs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 404.0!))
        Me.TLP_Docs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 232.0!))
        Me.TLP_Docs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Docs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.TLP_Docs.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TLP_Docs.Controls.Add(Me.Label_Docs_Edit, 0, 1)
        Me.TLP_Docs.Controls.Add(Me.TLP_Docs_Edit, 0, 0)
        Me.TLP_Docs.Controls.Add(Me.TLP_Docs_ThumbnailSize, 1, 0)
        Me.TLP_Docs.Controls.Add(Me.Label_Docs_Fill, 2, 1)
        Me.TLP_Docs.Controls.Add(Me.RButton_Docs_Trashbox, 4, 0)
        Me.TLP_Docs.Controls.Add(Me.Label_Docs_Trashbox, 4, 1)
        Me.TLP_Docs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Docs.Location = New System.Drawing.Point(0, 160)
        Me.TLP_Docs.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP_Docs.Name = "TLP_Docs"
        Me.TLP_Docs.RowCount = 2
        Me.TLP_Docs.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Docs.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_Docs.Size = New System.Drawing.Size(1864, 130)
        Me.TLP_Docs.TabIndex = 3
        'Label_Docs_Edit
        Me.Label_Docs_Edit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Docs_Edit.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Docs_Edit.Location = New System.Drawing.Point(0, 110)
        Me.Label_Docs_Edit.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_Docs_Edit.Name = "Label_Docs_Edit"
        Me.Label_Docs_Edit.Size = New System.Drawing.Size(404, 20)
        Me.Label_Docs_Edit.TabIndex = 9
        Me.Label_Docs_Edit.Text = "Bearbeiten"
        Me.Label_Docs_Edit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'TLP_Docs_Edit
        Me.TLP_Docs_Edit.ColumnCount = 4
        Me.TLP_Docs_Edit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP_Docs_Edit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP_Docs_Edit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP_Docs_Edit.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP_Docs_Edit.Controls.Add(Me.RButton_Docs_Rename, 0, 0)
        Me.TLP_Docs_Edit.Controls.Add(Me.RButton_Docs_Split, 1, 0)
        Me.TLP_Docs_Edit.Controls.Add(Me.RButton_Docs_Merge, 2, 0)
        Me.TLP_Docs_Edit.Controls.Add(Me.RButton_Docs_Delete, 3, 0)
        Me.TLP_Docs_Edit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Docs_Edit.Location = New System.Drawing.Point(3, 3)
        Me.TLP_Docs_Edit.Name = "TLP_Docs_Edit"
        Me.TLP_Docs_Edit.RowCount = 1
        Me.TLP_Docs_Edit.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Docs_Edit.Size = New System.Drawing.Size(398, 104)
        Me.TLP_Docs_Edit.TabIndex = 15
        'RButton_Docs_Rename
        Me.RButton_Docs_Rename.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RButton_Docs_Rename.BackColor = System.Drawing.Color.Gray
        Me.RButton_Docs_Rename.ButtonDisabled = False
        Me.RButton_Docs_Rename.ButtonImage = CType(resources.GetObject("RButton_Docs_Rename.ButtonImage"), System.Drawing.Bitmap)
        Me.RButton_Docs_Rename.ButtonText = "rename"
        Me.RButton_Docs_Rename.ButtonToggleColor = System.Drawing.Color.SlateBlue
        Me.RButton_Docs_Rename.ButtonTooltip = ""
        Me.RButton_Docs_Rename.DefaultColor = System.Drawing.Color.Gray
        Me.RButton_Docs_Rename.HoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.RButton_Docs_Rename.Location = New System.Drawing.Point(9, 12)
        Me.RButton_Docs_Rename.Margin = New System.Windows.Forms.Padding(0)
        Me.RButton_Docs_Rename.MouseDownColor = System.Drawing.Color.Silver
        Me.RButton_Docs_Rename.Name = "RButton_Docs_Rename"
        Me.RButton_Docs_Rename.Size = New System.Drawing.Size(80, 80)
        Me.RButton_Docs_Rename.TabIndex = 0
        Me.RButton_Docs_Rename.ToggleButton = False
        'RButton_Docs_Split
        Me.RButton_Docs_Split.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RButton_Docs_Split.BackColor = System.Drawing.Color.Gray
        Me.RButton_Docs_Split.ButtonDisabled = False
        Me.RButton_Docs_Split.ButtonImage = CType(resources.GetObject("RButton_Docs_Split.ButtonImage"), System.Drawing.Bitmap)
        Me.RButton_Docs_Split.ButtonText = "split"
        Me.RButton_Docs_Split.ButtonToggleColor = System.Drawing.Color.SlateBlue
        Me.RButton_Docs_Split.ButtonTooltip = ""
        Me.RButton_Docs_Split.DefaultColor = System.Drawing.Color.Gray
        Me.RButton_Docs_Split.HoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.RButton_Docs_Split.Location = New System.Drawing.Point(108, 12)
        Me.RButton_Docs_Split.Margin = New System.Windows.Forms.Padding(0)
        Me.RButton_Docs_Split.MouseDownColor = System.Drawing.Color.Silver
        Me.RButton_Docs_Split.Name = "RButton_Docs_Split"
        Me.RButton_Docs_Split.Size = New System.Drawing.Size(80, 80)
        Me.RButton_Docs_Split.TabIndex = 1
        Me.RButton_Docs_Split.ToggleButton = False
        'RButton_Docs_Merge
        Me.RButton_Docs_Merge.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RButton_Docs_Merge.BackColor = System.Drawing.Color.Gray
        Me.RButton_Docs_Merge.ButtonDisabled = False
        Me.RButton_Docs_Merge.ButtonImage = CType(resources.GetObject("RButton_Docs_Merge.ButtonImage"), System.Drawing.Bitmap)
        Me.RButton_Docs_Merge.ButtonText = "merge"
        Me.RButton_Docs_Merge.ButtonToggleColor = System.Drawing.Color.SlateBlue
        Me.RButton_Docs_Merge.ButtonTooltip = ""
        Me.RButton_Docs_Merge.DefaultColor = System.Drawing.Color.Gray
        Me.RButton_Docs_Merge.HoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.RButton_Docs_Merge.Location = New System.Drawing.Point(207, 12)
        Me.RButton_Docs_Merge.Margin = New System.Windows.Forms.Padding(0)
        Me.RButton_Docs_Merge.MouseDownColor = System.Drawing.Color.Silver
        Me.RButton_Docs_Merge.Name = "RButton_Docs_Merge"
        Me.RButton_Docs_Merge.Size = New System.Drawing.Size(80, 80)
        Me.RButton_Docs_Merge.TabIndex = 2
        Me.RButton_Docs_Merge.ToggleButton = False
        'RButton_Docs_Delete
        Me.RButton_Docs_Delete.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RButton_Docs_Delete.BackColor = System.Drawing.Color.Gray
        Me.RButton_Docs_Delete.ButtonDisabled = False
        Me.RButton_Docs_Delete.ButtonImage = CType(resources.GetObject("RButton_Docs_Delete.ButtonImage"), System.Drawing.Bitmap)
        Me.RButton_Docs_Delete.ButtonText = "delete"
        Me.RButton_Docs_Delete.ButtonToggleColor = System.Drawing.Color.SlateBlue
        Me.RButton_Docs_Delete.ButtonTooltip = ""
        Me.RButton_Docs_Delete.DefaultColor = System.Drawing.Color.Gray
        Me.RButton_Docs_Delete.HoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.RButton_Docs_Delete.Location = New System.Drawing.Point(307, 12)
        Me.RButton_Docs_Delete.Margin = New System.Windows.Forms.Padding(0)
        Me.RButton_Docs_Delete.MouseDownColor = System.Drawing.Color.Silver
        Me.RButton_Docs_Delete.Name = "RButton_Docs_Delete"
        Me.RButton_Docs_Delete.Size = New System.Drawing.Size(80, 80)
        Me.RButton_Docs_Delete.TabIndex = 3
        Me.RButton_Docs_Delete.ToggleButton = False
        'TLP_Docs_ThumbnailSize
        Me.TLP_Docs_ThumbnailSize.ColumnCount = 1
        Me.TLP_Docs_ThumbnailSize.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_Docs_ThumbnailSize.Controls.Add(Me.TBar_Docs_ThumbnailSize, 0, 0)
        Me.TLP_Docs_ThumbnailSize.Controls.Add(Me.Label_Docs_ThumbnailSize, 0, 1)
        Me.TLP_Docs_ThumbnailSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Docs_ThumbnailSize.Location = New System.Drawing.Point(407, 3)
        Me.TLP_Docs_ThumbnailSize.Name = "TLP_Docs_ThumbnailSize"
        Me.TLP_Docs_ThumbnailSize.RowCount = 2
        Me.TLP_Docs_ThumbnailSize.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 81.0!))
        Me.TLP_Docs_ThumbnailSize.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 19.0!))
        Me.TLP_Docs_ThumbnailSize.Size = New System.Drawing.Size(226, 104)
        Me.TLP_Docs_ThumbnailSize.TabIndex = 16
        'TBar_Docs_ThumbnailSize
        Me.TBar_Docs_ThumbnailSize.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.TBar_Docs_ThumbnailSize.Location = New System.Drawing.Point(45, 39)
        Me.TBar_Docs_ThumbnailSize.Margin = New System.Windows.Forms.Padding(0)
        Me.TBar_Docs_ThumbnailSize.Maximum = 2
        Me.TBar_Docs_ThumbnailSize.Name = "TBar_Docs_ThumbnailSize"
        Me.TBar_Docs_ThumbnailSize.Size = New System.Drawing.Size(135, 45)
        Me.TBar_Docs_ThumbnailSize.TabIndex = 0
        Me.TBar_Docs_ThumbnailSize.Value = 1
        'Label_Docs_ThumbnailSize
        Me.Label_Docs_ThumbnailSize.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label_Docs_ThumbnailSize.Location = New System.Drawing.Point(45, 84)
        Me.Label_Docs_ThumbnailSize.Name = "Label_Docs_ThumbnailSize"
        Me.Label_Docs_ThumbnailSize.Size = New System.Drawing.Size(135, 20)
        Me.Label_Docs_ThumbnailSize.TabIndex = 1
        Me.Label_Docs_ThumbnailSize.Text = "thumbnail size"
        Me.Label_Docs_ThumbnailSize.TextAlign = System.Drawing.ContentAlignment.TopCenter
        'Label_Docs_Fill
        Me.Label_Docs_Fill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Docs_Fill.Location = New System.Drawing.Point(639, 110)
        Me.Label_Docs_Fill.Name = "Label_Docs_Fill"
        Me.Label_Docs_Fill.Size = New System.Drawing.Size(772, 20)
        Me.Label_Docs_Fill.TabIndex = 17
        Me.Label_Docs_Fill.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'RButton_Docs_Trashbox
        Me.RButton_Docs_Trashbox.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RButton_Docs_Trashbox.BackColor = System.Drawing.Color.Gray
        Me.RButton_Docs_Trashbox.ButtonDisabled = False
        Me.RButton_Docs_Trashbox.ButtonImage = CType(resources.GetObject("RButton_Docs_Trashbox.ButtonImage"), System.Drawing.Bitmap)
        Me.RButton_Docs_Trashbox.ButtonText = ""
        Me.RButton_Docs_Trashbox.ButtonToggleColor = System.Drawing.Color.SlateBlue
        Me.RButton_Docs_Trashbox.ButtonTooltip = ""
        Me.RButton_Docs_Trashbox.DefaultColor = System.Drawing.Color.Gray
        Me.RButton_Docs_Trashbox.HoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.RButton_Docs_Trashbox.Location = New System.Drawing.Point(1749, 15)
        Me.RButton_Docs_Trashbox.Margin = New System.Windows.Forms.Padding(0)
        Me.RButton_Docs_Trashbox.MouseDownColor = System.Drawing.Color.Silver
        Me.RButton_Docs_Trashbox.Name = "RButton_Docs_Trashbox"
        Me.RButton_Docs_Trashbox.Size = New System.Drawing.Size(80, 80)
        Me.RButton_Docs_Trashbox.TabIndex = 22
        Me.RButton_Docs_Trashbox.ToggleButton = False
        'Label_Docs_Trashbox
        Me.Label_Docs_Trashbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Docs_Trashbox.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Docs_Trashbox.Location = New System.Drawing.Point(1714, 110)
        Me.Label_Docs_Trashbox.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_Docs_Trashbox.Name = "Label_Docs_Trashbox"
        Me.Label_Docs_Trashbox.Size = New System.Drawing.Size(150, 20)
        Me.Label_Docs_Trashbox.TabIndex = 23
        Me.Label_Docs_Trashbox.Text = "Papierkorb"
        Me.Label_Docs_Trashbox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label_Tab_Sceye
        Me.Label_Tab_Sceye.BackColor = System.Drawing.Color.White
        Me.Label_Tab_Sceye.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Tab_Sceye.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Tab_Sceye.Location = New System.Drawing.Point(0, 0)
        Me.Label_Tab_Sceye.Margin = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.Label_Tab_Sceye.Name = "Label_Tab_Sceye"
        Me.Label_Tab_Sceye.Size = New System.Drawing.Size(149, 30)
        Me.Label_Tab_Sceye.TabIndex = 1
        Me.Label_Tab_Sceye.Text = "landator"
        Me.Label_Tab_Sceye.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label_Tab_Docs
        Me.Label_Tab_Docs.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label_Tab_Docs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Tab_Docs.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Tab_Docs.Location = New System.Drawing.Point(151, 0)
        Me.Label_Tab_Docs.Margin = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Label_Tab_Docs.Name = "Label_Tab_Docs"
        Me.Label_Tab_Docs.Size = New System.Drawing.Size(149, 30)
        Me.Label_Tab_Docs.TabIndex = 2
        Me.Label_Tab_Docs.Text = "Docs"
        Me.Label_Tab_Docs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'TLP_Pages
        Me.TLP_Pages.ColumnCount = 5
        Me.MainTLP.SetColumnSpan(Me.TLP_Pages, 5)
        Me.TLP_Pages.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TLP_Pages.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TLP_Pages.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 393.0!))
        Me.TLP_Pages.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 524.0!))
        Me.TLP_Pages.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Pages.Controls.Add(Me.Label_Edit, 4, 1)
        Me.TLP_Pages.Controls.Add(Me.TableLayoutPanel1, 0, 0)
        Me.TLP_Pages.Controls.Add(Me.Label_Pages_Clipboard, 0, 1)
        Me.TLP_Pages.Controls.Add(Me.TLP_Pages_Rotate, 1, 0)
        Me.TLP_Pages.Controls.Add(Me.TLP_Pages_BorderRemoval, 2, 0)
        Me.TLP_Pages.Controls.Add(Me.Label_Pages_Rotate, 1, 1)
        Me.TLP_Pages.Controls.Add(Me.TLP_Pages_PostProcessing, 3, 0)
        Me.TLP_Pages.Controls.Add(Me.TableLayoutPanel10, 2, 1)
        Me.TLP_Pages.Controls.Add(Me.TableLayoutPanel11, 3, 1)
        Me.TLP_Pages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Pages.Location = New System.Drawing.Point(0, 290)
        Me.TLP_Pages.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP_Pages.Name = "TLP_Pages"
        Me.TLP_Pages.RowCount = 2
        Me.TLP_Pages.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Pages.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_Pages.Size = New System.Drawing.Size(1864, 130)
        Me.TLP_Pages.TabIndex = 4
        'Label_Edit
        Me.Label_Edit.AutoSize = True
        Me.Label_Edit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Edit.Location = New System.Drawing.Point(1267, 110)
        Me.Label_Edit.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_Edit.Name = "Label_Edit"
        Me.Label_Edit.Size = New System.Drawing.Size(597, 20)
        Me.Label_Edit.TabIndex = 17
        'TableLayoutPanel1
        Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ARTButton_Pages_Cut, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ARTButton_Pages_Copy, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ARTButton_Pages_Paste, 0, 2)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 7)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(150, 96)
        Me.TableLayoutPanel1.TabIndex = 18
        'ARTButton_Pages_Cut
        Me.ARTButton_Pages_Cut.AdditionalData = Nothing
        Me.ARTButton_Pages_Cut.ButtonState = TorriMex.AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
        Me.ARTButton_Pages_Cut.ButtonTooltip = Nothing
        Me.ARTButton_Pages_Cut.Location = New System.Drawing.Point(0, 0)
        Me.ARTButton_Pages_Cut.Margin = New System.Windows.Forms.Padding(0)
        Me.ARTButton_Pages_Cut.Name = "ARTButton_Pages_Cut"
        Me.ARTButton_Pages_Cut.Size = New System.Drawing.Size(135, 32)
        Me.ARTButton_Pages_Cut.TabIndex = 0
        Me.ARTButton_Pages_Cut.ToggleButtonEnabled = True
        Me.ARTButton_Pages_Cut.ToggleButtonText = "Button"
        Me.ARTButton_Pages_Cut.ToggleButtonTextSecondLine = ""
        'ARTButton_Pages_Copy
        Me.ARTButton_Pages_Copy.AdditionalData = Nothing
        Me.ARTButton_Pages_Copy.ButtonState = TorriMex.AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
        Me.ARTButton_Pages_Copy.ButtonTooltip = Nothing
        Me.ARTButton_Pages_Copy.Location = New System.Drawing.Point(0, 32)
        Me.ARTButton_Pages_Copy.Margin = New System.Windows.Forms.Padding(0)
        Me.ARTButton_Pages_Copy.Name = "ARTButton_Pages_Copy"
        Me.ARTButton_Pages_Copy.Size = New System.Drawing.Size(135, 32)
        Me.ARTButton_Pages_Copy.TabIndex = 1
        Me.ARTButton_Pages_Copy.ToggleButtonEnabled = True
        Me.ARTButton_Pages_Copy.ToggleButtonText = "Button"
        Me.ARTButton_Pages_Copy.ToggleButtonTextSecondLine = ""
        'ARTButton_Pages_Paste
        Me.ARTButton_Pages_Paste.AdditionalData = Nothing
        Me.ARTButton_Pages_Paste.ButtonState = TorriMex.AutoScanRibbonToggleButton.AutoScanRibbonToggleButtonState.NotActivated
        Me.ARTButton_Pages_Paste.ButtonTooltip = Nothing
        Me.ARTButton_Pages_Paste.Location = New System.Drawing.Point(0, 64)
        Me.ARTButton_Pages_Paste.Margin = New System.Windows.Forms.Padding(0)
        Me.ARTButton_Pages_Paste.Name = "ARTButton_Pages_Paste"
        Me.ARTButton_Pages_Paste.Size = New System.Drawing.Size(135, 32)
        Me.ARTButton_Pages_Paste.TabIndex = 2
        Me.ARTButton_Pages_Paste.ToggleButtonEnabled = True
        Me.ARTButton_Pages_Paste.ToggleButtonText = "Button"
        Me.ARTButton_Pages_Paste.ToggleButtonTextSecondLine = ""
        'Label_Pages_Clipboard
        Me.Label_Pages_Clipboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Pages_Clipboard.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Pages_Clipboard.Location = New System.Drawing.Point(0, 110)
        Me.Label_Pages_Clipboard.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_Pages_Clipboard.Name = "Label_Pages_Clipboard"
        Me.Label_Pages_Clipboard.Size = New System.Drawing.Size(150, 20)
        Me.Label_Pages_Clipboard.TabIndex = 19
        Me.Label_Pages_Clipboard.Text = "Clipboard"
        Me.Label_Pages_Clipboard.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'TLP_Pages_Rotate
        Me.TLP_Pages_Rotate.ColumnCount = 2
        Me.TLP_Pages_Rotate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_Pages_Rotate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_Pages_Rotate.Controls.Add(Me.Btn_Pages_RotateLeft, 0, 0)
        Me.TLP_Pages_Rotate.Controls.Add(Me.Btn_Pages_RotateRight, 1, 0)
        Me.TLP_Pages_Rotate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Pages_Rotate.Location = New System.Drawing.Point(153, 3)
        Me.TLP_Pages_Rotate.Name = "TLP_Pages_Rotate"
        Me.TLP_Pages_Rotate.RowCount = 1
        Me.TLP_Pages_Rotate.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_Pages_Rotate.Size = New System.Drawing.Size(194, 104)
        Me.TLP_Pages_Rotate.TabIndex = 20
        'Btn_Pages_RotateLeft
        Me.Btn_Pages_RotateLeft.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Pages_RotateLeft.BackgroundImage = My.Resources.Resources.rotate_L_48
        Me.Btn_Pages_RotateLeft.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_Pages_RotateLeft.FlatAppearance.BorderSize = 0
        Me.Btn_Pages_RotateLeft.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Pages_RotateLeft.Location = New System.Drawing.Point(23, 27)
        Me.Btn_Pages_RotateLeft.Name = "Btn_Pages_RotateLeft"
        Me.Btn_Pages_RotateLeft.Size = New System.Drawing.Size(50, 50)
        Me.Btn_Pages_RotateLeft.TabIndex = 2
        Me.Btn_Pages_RotateLeft.UseVisualStyleBackColor = True
        'Btn_Pages_RotateRight
        Me.Btn_Pages_RotateRight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Pages_RotateRight.BackgroundImage = My.Resources.Resources.rotate_R_48
        Me.Btn_Pages_RotateRight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_Pages_RotateRight.FlatAppearance.BorderSize = 0
        Me.Btn_Pages_RotateRight.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Pages_RotateRight.Location = New System.Drawing.Point(120, 27)
        Me.Btn_Pages_RotateRight.Name = "Btn_Pages_RotateRight"
        Me.Btn_Pages_RotateRight.Size = New System.Drawing.Size(50, 50)
        Me.Btn_Pages_RotateRight.TabIndex = 3
        Me.Btn_Pages_RotateRight.UseVisualStyleBackColor = True
        'TLP_Pages_BorderRemoval
        Me.TLP_Pages_BorderRemoval.ColumnCount = 3
        Me.TLP_Pages_BorderRemoval.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TLP_Pages_BorderRemoval.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Pages_BorderRemoval.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TLP_Pages_BorderRemoval.Controls.Add(Me.TBar_Pages_BorderRemoval, 1, 0)
        Me.TLP_Pages_BorderRemoval.Controls.Add(Me.Btn_Pages_BorderRemoval_Minus, 0, 0)
        Me.TLP_Pages_BorderRemoval.Controls.Add(Me.Btn_Pages_BorderRemoval_Plus, 2, 0)
        Me.TLP_Pages_BorderRemoval.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Pages_BorderRemoval.Location = New System.Drawing.Point(353, 3)
        Me.TLP_Pages_BorderRemoval.Name = "TLP_Pages_BorderRemoval"
        Me.TLP_Pages_BorderRemoval.RowCount = 1
        Me.TLP_Pages_BorderRemoval.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Pages_BorderRemoval.Size = New System.Drawing.Size(387, 104)
        Me.TLP_Pages_BorderRemoval.TabIndex = 21
        'TBar_Pages_BorderRemoval
        Me.TBar_Pages_BorderRemoval.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBar_Pages_BorderRemoval.Location = New System.Drawing.Point(60, 39)
        Me.TBar_Pages_BorderRemoval.Margin = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.TBar_Pages_BorderRemoval.Maximum = 100
        Me.TBar_Pages_BorderRemoval.Name = "TBar_Pages_BorderRemoval"
        Me.TBar_Pages_BorderRemoval.Size = New System.Drawing.Size(267, 45)
        Me.TBar_Pages_BorderRemoval.TabIndex = 2
        Me.TBar_Pages_BorderRemoval.TickFrequency = 10
        'Btn_Pages_BorderRemoval_Minus
        Me.Btn_Pages_BorderRemoval_Minus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Pages_BorderRemoval_Minus.BackgroundImage = My.Resources.Resources.border_removal_minus_48
        Me.Btn_Pages_BorderRemoval_Minus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_Pages_BorderRemoval_Minus.FlatAppearance.BorderSize = 0
        Me.Btn_Pages_BorderRemoval_Minus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Pages_BorderRemoval_Minus.Location = New System.Drawing.Point(6, 28)
        Me.Btn_Pages_BorderRemoval_Minus.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Pages_BorderRemoval_Minus.Name = "Btn_Pages_BorderRemoval_Minus"
        Me.Btn_Pages_BorderRemoval_Minus.Size = New System.Drawing.Size(48, 48)
        Me.Btn_Pages_BorderRemoval_Minus.TabIndex = 3
        Me.Btn_Pages_BorderRemoval_Minus.UseVisualStyleBackColor = True
        'Btn_Pages_BorderRemoval_Plus
        Me.Btn_Pages_BorderRemoval_Plus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Pages_BorderRemoval_Plus.BackgroundImage = My.Resources.Resources.border_removal_plus_48
        Me.Btn_Pages_BorderRemoval_Plus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_Pages_BorderRemoval_Plus.FlatAppearance.BorderSize = 0
        Me.Btn_Pages_BorderRemoval_Plus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Pages_BorderRemoval_Plus.Location = New System.Drawing.Point(333, 28)
        Me.Btn_Pages_BorderRemoval_Plus.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Pages_BorderRemoval_Plus.Name = "Btn_Pages_BorderRemoval_Plus"
        Me.Btn_Pages_BorderRemoval_Plus.Size = New System.Drawing.Size(48, 48)
        Me.Btn_Pages_BorderRemoval_Plus.TabIndex = 4
        Me.Btn_Pages_BorderRemoval_Plus.UseVisualStyleBackColor = True
        'Label_Pages_Rotate
        Me.Label_Pages_Rotate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Pages_Rotate.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Pages_Rotate.Location = New System.Drawing.Point(150, 110)
        Me.Label_Pages_Rotate.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_Pages_Rotate.Name = "Label_Pages_Rotate"
        Me.Label_Pages_Rotate.Size = New System.Drawing.Size(200, 20)
        Me.Label_Pages_Rotate.TabIndex = 22
        Me.Label_Pages_Rotate.Text = "Rotate"
        Me.Label_Pages_Rotate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'TLP_Pages_PostProcessing
        Me.TLP_Pages_PostProcessing.ColumnCount = 4
        Me.TLP_Pages_PostProcessing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TLP_Pages_PostProcessing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Pages_PostProcessing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TLP_Pages_PostProcessing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TLP_Pages_PostProcessing.Controls.Add(Me.TBar_Pages_Brightness, 1, 0)
        Me.TLP_Pages_PostProcessing.Controls.Add(Me.TBar_Pages_Saturation, 1, 1)
        Me.TLP_Pages_PostProcessing.Controls.Add(Me.Btn_Pages_Brightness_Minus, 0, 0)
        Me.TLP_Pages_PostProcessing.Controls.Add(Me.Btn_Pages_Saturation_Minus, 0, 1)
        Me.TLP_Pages_PostProcessing.Controls.Add(Me.Btn_Pages_Brightness_Plus, 2, 0)
        Me.TLP_Pages_PostProcessing.Controls.Add(Me.Btn_Pages_Saturation_Plus, 2, 1)
        Me.TLP_Pages_PostProcessing.Controls.Add(Me.RButton_Pages_ShowPages, 3, 0)
        Me.TLP_Pages_PostProcessing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Pages_PostProcessing.Location = New System.Drawing.Point(746, 3)
        Me.TLP_Pages_PostProcessing.Name = "TLP_Pages_PostProcessing"
        Me.TLP_Pages_PostProcessing.RowCount = 2
        Me.TLP_Pages_PostProcessing.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_Pages_PostProcessing.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_Pages_PostProcessing.Size = New System.Drawing.Size(518, 104)
        Me.TLP_Pages_PostProcessing.TabIndex = 25
        'TBar_Pages_Brightness
        Me.TBar_Pages_Brightness.AutoSize = False
        Me.TBar_Pages_Brightness.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBar_Pages_Brightness.Location = New System.Drawing.Point(60, 15)
        Me.TBar_Pages_Brightness.Margin = New System.Windows.Forms.Padding(0, 15, 0, 0)
        Me.TBar_Pages_Brightness.Minimum = -10
        Me.TBar_Pages_Brightness.Name = "TBar_Pages_Brightness"
        Me.TBar_Pages_Brightness.Size = New System.Drawing.Size(298, 37)
        Me.TBar_Pages_Brightness.TabIndex = 0
        'TBar_Pages_Saturation
        Me.TBar_Pages_Saturation.AutoSize = False
        Me.TBar_Pages_Saturation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBar_Pages_Saturation.Location = New System.Drawing.Point(60, 67)
        Me.TBar_Pages_Saturation.Margin = New System.Windows.Forms.Padding(0, 15, 0, 0)
        Me.TBar_Pages_Saturation.Minimum = -10
        Me.TBar_Pages_Saturation.Name = "TBar_Pages_Saturation"
        Me.TBar_Pages_Saturation.Size = New System.Drawing.Size(298, 37)
        Me.TBar_Pages_Saturation.TabIndex = 1
        'Btn_Pages_Brightness_Minus
        Me.Btn_Pages_Brightness_Minus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Pages_Brightness_Minus.BackgroundImage = My.Resources.Resources.brightness_minus_32
        Me.Btn_Pages_Brightness_Minus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Btn_Pages_Brightness_Minus.FlatAppearance.BorderSize = 0
        Me.Btn_Pages_Brightness_Minus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Pages_Brightness_Minus.Location = New System.Drawing.Point(12, 8)
        Me.Btn_Pages_Brightness_Minus.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Pages_Brightness_Minus.Name = "Btn_Pages_Brightness_Minus"
        Me.Btn_Pages_Brightness_Minus.Size = New System.Drawing.Size(36, 36)
        Me.Btn_Pages_Brightness_Minus.TabIndex = 2
        Me.Btn_Pages_Brightness_Minus.UseVisualStyleBackColor = True
        'Btn_Pages_Saturation_Minus
        Me.Btn_Pages_Saturation_Minus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Pages_Saturation_Minus.BackgroundImage = My.Resources.Resources.Saturation_minus_32
        Me.Btn_Pages_Saturation_Minus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_Pages_Saturation_Minus.FlatAppearance.BorderSize = 0
        Me.Btn_Pages_Saturation_Minus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Pages_Saturation_Minus.Location = New System.Drawing.Point(12, 60)
        Me.Btn_Pages_Saturation_Minus.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Pages_Saturation_Minus.Name = "Btn_Pages_Saturation_Minus"
        Me.Btn_Pages_Saturation_Minus.Size = New System.Drawing.Size(36, 36)
        Me.Btn_Pages_Saturation_Minus.TabIndex = 3
        Me.Btn_Pages_Saturation_Minus.UseVisualStyleBackColor = True
        'Btn_Pages_Brightness_Plus
        Me.Btn_Pages_Brightness_Plus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Pages_Brightness_Plus.BackgroundImage = My.Resources.Resources.brightness_plus_32
        Me.Btn_Pages_Brightness_Plus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_Pages_Brightness_Plus.FlatAppearance.BorderSize = 0
        Me.Btn_Pages_Brightness_Plus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Pages_Brightness_Plus.Location = New System.Drawing.Point(370, 8)
        Me.Btn_Pages_Brightness_Plus.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Pages_Brightness_Plus.Name = "Btn_Pages_Brightness_Plus"
        Me.Btn_Pages_Brightness_Plus.Size = New System.Drawing.Size(36, 36)
        Me.Btn_Pages_Brightness_Plus.TabIndex = 4
        Me.Btn_Pages_Brightness_Plus.UseVisualStyleBackColor = True
        'Btn_Pages_Saturation_Plus
        Me.Btn_Pages_Saturation_Plus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Pages_Saturation_Plus.BackgroundImage = My.Resources.Resources.Saturation_plus_32
        Me.Btn_Pages_Saturation_Plus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_Pages_Saturation_Plus.FlatAppearance.BorderSize = 0
        Me.Btn_Pages_Saturation_Plus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Pages_Saturation_Plus.Location = New System.Drawing.Point(370, 60)
        Me.Btn_Pages_Saturation_Plus.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Pages_Saturation_Plus.Name = "Btn_Pages_Saturation_Plus"
        Me.Btn_Pages_Saturation_Plus.Size = New System.Drawing.Size(36, 36)
        Me.Btn_Pages_Saturation_Plus.TabIndex = 5
        Me.Btn_Pages_Saturation_Plus.UseVisualStyleBackColor = True
        'RButton_Pages_ShowPages
        Me.RButton_Pages_ShowPages.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RButton_Pages_ShowPages.BackColor = System.Drawing.Color.Gray
        Me.RButton_Pages_ShowPages.ButtonDisabled = False
        Me.RButton_Pages_ShowPages.ButtonImage = CType(resources.GetObject("RButton_Pages_ShowPages.ButtonImage"), System.Drawing.Bitmap)
        Me.RButton_Pages_ShowPages.ButtonText = "show pages"
        Me.RButton_Pages_ShowPages.ButtonToggleColor = System.Drawing.Color.SlateBlue
        Me.RButton_Pages_ShowPages.ButtonTooltip = ""
        Me.RButton_Pages_ShowPages.DefaultColor = System.Drawing.Color.Gray
        Me.RButton_Pages_ShowPages.HoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.RButton_Pages_ShowPages.Location = New System.Drawing.Point(438, 12)
        Me.RButton_Pages_ShowPages.Margin = New System.Windows.Forms.Padding(0)
        Me.RButton_Pages_ShowPages.MouseDownColor = System.Drawing.Color.Silver
        Me.RButton_Pages_ShowPages.Name = "RButton_Pages_ShowPages"
        Me.TLP_Pages_PostProcessing.SetRowSpan(Me.RButton_Pages_ShowPages, 2)
        Me.RButton_Pages_ShowPages.Size = New System.Drawing.Size(60, 80)
        Me.RButton_Pages_ShowPages.TabIndex = 6
        Me.RButton_Pages_ShowPages.ToggleButton = False
        'TableLayoutPanel10
        Me.TableLayoutPanel10.ColumnCount = 2
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel10.Controls.Add(Me.Label_Pages_BorderRemoval, 0, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.Btn_Pages_BorderRemovalSettings, 1, 0)
        Me.TableLayoutPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel10.Location = New System.Drawing.Point(350, 110)
        Me.TableLayoutPanel10.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        Me.TableLayoutPanel10.RowCount = 1
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel10.Size = New System.Drawing.Size(393, 20)
        Me.TableLayoutPanel10.TabIndex = 26
        'Label_Pages_BorderRemoval
        Me.Label_Pages_BorderRemoval.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Pages_BorderRemoval.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Pages_BorderRemoval.Location = New System.Drawing.Point(0, 0)
        Me.Label_Pages_BorderRemoval.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_Pages_BorderRemoval.Name = "Label_Pages_BorderRemoval"
        Me.Label_Pages_BorderRemoval.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Label_Pages_BorderRemoval.Size = New System.Drawing.Size(368, 20)
        Me.Label_Pages_BorderRemoval.TabIndex = 23
        Me.Label_Pages_BorderRemoval.Text = "Border removal"
        Me.Label_Pages_BorderRemoval.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Btn_Pages_BorderRemovalSettings
        Me.Btn_Pages_BorderRemovalSettings.BackgroundImage = My.Resources.Resources.config_24
        Me.Btn_Pages_BorderRemovalSettings.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_Pages_BorderRemovalSettings.FlatAppearance.BorderSize = 0
        Me.Btn_Pages_BorderRemovalSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Pages_BorderRemovalSettings.Location = New System.Drawing.Point(368, 0)
        Me.Btn_Pages_BorderRemovalSettings.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Pages_BorderRemovalSettings.Name = "Btn_Pages_BorderRemovalSettings"
        Me.Btn_Pages_BorderRemovalSettings.Size = New System.Drawing.Size(20, 20)
        Me.Btn_Pages_BorderRemovalSettings.TabIndex = 24
        Me.Btn_Pages_BorderRemovalSettings.UseVisualStyleBackColor = True
        'TableLayoutPanel11
        Me.TableLayoutPanel11.ColumnCount = 2
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel11.Controls.Add(Me.Btn_Pages_PostProcessingSettings, 1, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.Label_Pages_PostProcessing, 0, 0)
        Me.TableLayoutPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel11.Location = New System.Drawing.Point(743, 110)
        Me.TableLayoutPanel11.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel11.Name = "TableLayoutPanel11"
        Me.TableLayoutPanel11.RowCount = 1
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel11.Size = New System.Drawing.Size(524, 20)
        Me.TableLayoutPanel11.TabIndex = 27
        'Btn_Pages_PostProcessingSettings
        Me.Btn_Pages_PostProcessingSettings.BackgroundImage = My.Resources.Resources.config_24
        Me.Btn_Pages_PostProcessingSettings.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_Pages_PostProcessingSettings.FlatAppearance.BorderSize = 0
        Me.Btn_Pages_PostProcessingSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Pages_PostProcessingSettings.Location = New System.Drawing.Point(499, 0)
        Me.Btn_Pages_PostProcessingSettings.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Pages_PostProcessingSettings.Name = "Btn_Pages_PostProcessingSettings"
        Me.Btn_Pages_PostProcessingSettings.Size = New System.Drawing.Size(20, 20)
        Me.Btn_Pages_PostProcessingSettings.TabIndex = 0
        Me.Btn_Pages_PostProcessingSettings.UseVisualStyleBackColor = True
        'Label_Pages_PostProcessing
        Me.Label_Pages_PostProcessing.AutoSize = True
        Me.Label_Pages_PostProcessing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Pages_PostProcessing.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Pages_PostProcessing.Location = New System.Drawing.Point(0, 0)
        Me.Label_Pages_PostProcessing.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_Pages_PostProcessing.Name = "Label_Pages_PostProcessing"
        Me.Label_Pages_PostProcessing.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.Label_Pages_PostProcessing.Size = New System.Drawing.Size(499, 20)
        Me.Label_Pages_PostProcessing.TabIndex = 24
        Me.Label_Pages_PostProcessing.Text = "Post processing"
        Me.Label_Pages_PostProcessing.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label_Tab_Pages
        Me.Label_Tab_Pages.AutoSize = True
        Me.Label_Tab_Pages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Tab_Pages.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Tab_Pages.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label_Tab_Pages.Location = New System.Drawing.Point(303, 0)
        Me.Label_Tab_Pages.Name = "Label_Tab_Pages"
        Me.Label_Tab_Pages.Size = New System.Drawing.Size(144, 30)
        Me.Label_Tab_Pages.TabIndex = 5
        Me.Label_Tab_Pages.Text = "Pages"
        Me.Label_Tab_Pages.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Panel1
        Me.Panel1.Controls.Add(Me.ButtonEN)
        Me.Panel1.Controls.Add(Me.ButtonDE)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(600, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1264, 30)
        Me.Panel1.TabIndex = 6
        'ButtonEN
        Me.ButtonEN.Location = New System.Drawing.Point(218, 3)
        Me.ButtonEN.Name = "ButtonEN"
        Me.ButtonEN.Size = New System.Drawing.Size(75, 23)
        Me.ButtonEN.TabIndex = 1
        Me.ButtonEN.Text = "EN"
        Me.ButtonEN.UseVisualStyleBackColor = True
        Me.ButtonEN.Visible = False
        'ButtonDE
        Me.ButtonDE.Location = New System.Drawing.Point(143, 3)
        Me.ButtonDE.Name = "ButtonDE"
        Me.ButtonDE.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDE.TabIndex = 0
        Me.ButtonDE.Text = "DE"
        Me.ButtonDE.UseVisualStyleBackColor = True
        Me.ButtonDE.Visible = False
        'TLP_Extras
        Me.TLP_Extras.ColumnCount = 5
        Me.MainTLP.SetColumnSpan(Me.TLP_Extras, 5)
        Me.TLP_Extras.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TLP_Extras.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TLP_Extras.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TLP_Extras.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TLP_Extras.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Extras.Controls.Add(Me.RButton_Extras_Settings, 3, 0)
        Me.TLP_Extras.Controls.Add(Me.RButton_Extras_Bookmode, 0, 0)
        Me.TLP_Extras.Controls.Add(Me.RButton_Extras_Timescan, 1, 0)
        Me.TLP_Extras.Controls.Add(Me.RButton_Extras_Multiscan, 2, 0)
        Me.TLP_Extras.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Extras.Location = New System.Drawing.Point(0, 420)
        Me.TLP_Extras.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP_Extras.Name = "TLP_Extras"
        Me.TLP_Extras.RowCount = 2
        Me.TLP_Extras.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Extras.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_Extras.Size = New System.Drawing.Size(1864, 146)
        Me.TLP_Extras.TabIndex = 7
        'RButton_Extras_Settings
        Me.RButton_Extras_Settings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RButton_Extras_Settings.BackColor = System.Drawing.Color.Gray
        Me.RButton_Extras_Settings.ButtonDisabled = False
        Me.RButton_Extras_Settings.ButtonImage = CType(resources.GetObject("RButton_Extras_Settings.ButtonImage"), System.Drawing.Bitmap)
        Me.RButton_Extras_Settings.ButtonText = "Settings"
        Me.RButton_Extras_Settings.ButtonToggleColor = System.Drawing.Color.SlateBlue
        Me.RButton_Extras_Settings.ButtonTooltip = ""
        Me.RButton_Extras_Settings.DefaultColor = System.Drawing.Color.Gray
        Me.RButton_Extras_Settings.HoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.RButton_Extras_Settings.Location = New System.Drawing.Point(380, 23)
        Me.RButton_Extras_Settings.Margin = New System.Windows.Forms.Padding(0)
        Me.RButton_Extras_Settings.MouseDownColor = System.Drawing.Color.Silver
        Me.RButton_Extras_Settings.Name = "RButton_Extras_Settings"
        Me.RButton_Extras_Settings.Size = New System.Drawing.Size(80, 80)
        Me.RButton_Extras_Settings.TabIndex = 0
        Me.RButton_Extras_Settings.ToggleButton = False
        'RButton_Extras_Bookmode
        Me.RButton_Extras_Bookmode.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RButton_Extras_Bookmode.BackColor = System.Drawing.Color.Gray
        Me.RButton_Extras_Bookmode.ButtonDisabled = False
        Me.RButton_Extras_Bookmode.ButtonImage = CType(resources.GetObject("RButton_Extras_Bookmode.ButtonImage"), System.Drawing.Bitmap)
        Me.RButton_Extras_Bookmode.ButtonText = "Bookmode"
        Me.RButton_Extras_Bookmode.ButtonToggleColor = System.Drawing.Color.SlateBlue
        Me.RButton_Extras_Bookmode.ButtonTooltip = ""
        Me.RButton_Extras_Bookmode.DefaultColor = System.Drawing.Color.Gray
        Me.RButton_Extras_Bookmode.HoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.RButton_Extras_Bookmode.Location = New System.Drawing.Point(20, 23)
        Me.RButton_Extras_Bookmode.Margin = New System.Windows.Forms.Padding(0)
        Me.RButton_Extras_Bookmode.MouseDownColor = System.Drawing.Color.Silver
        Me.RButton_Extras_Bookmode.Name = "RButton_Extras_Bookmode"
        Me.RButton_Extras_Bookmode.Size = New System.Drawing.Size(80, 80)
        Me.RButton_Extras_Bookmode.TabIndex = 1
        Me.RButton_Extras_Bookmode.ToggleButton = True
        'RButton_Extras_Timescan
        Me.RButton_Extras_Timescan.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RButton_Extras_Timescan.BackColor = System.Drawing.Color.Gray
        Me.RButton_Extras_Timescan.ButtonDisabled = False
        Me.RButton_Extras_Timescan.ButtonImage = CType(resources.GetObject("RButton_Extras_Timescan.ButtonImage"), System.Drawing.Bitmap)
        Me.RButton_Extras_Timescan.ButtonText = "Timescan"
        Me.RButton_Extras_Timescan.ButtonToggleColor = System.Drawing.Color.SlateBlue
        Me.RButton_Extras_Timescan.ButtonTooltip = ""
        Me.RButton_Extras_Timescan.DefaultColor = System.Drawing.Color.Gray
        Me.RButton_Extras_Timescan.HoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.RButton_Extras_Timescan.Location = New System.Drawing.Point(140, 23)
        Me.RButton_Extras_Timescan.Margin = New System.Windows.Forms.Padding(0)
        Me.RButton_Extras_Timescan.MouseDownColor = System.Drawing.Color.Silver
        Me.RButton_Extras_Timescan.Name = "RButton_Extras_Timescan"
        Me.RButton_Extras_Timescan.Size = New System.Drawing.Size(80, 80)
        Me.RButton_Extras_Timescan.TabIndex = 3
        Me.RButton_Extras_Timescan.ToggleButton = True
        'RButton_Extras_Multiscan
        Me.RButton_Extras_Multiscan.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RButton_Extras_Multiscan.BackColor = System.Drawing.Color.Gray
        Me.RButton_Extras_Multiscan.ButtonDisabled = False
        Me.RButton_Extras_Multiscan.ButtonImage = CType(resources.GetObject("RButton_Extras_Multiscan.ButtonImage"), System.Drawing.Bitmap)
        Me.RButton_Extras_Multiscan.ButtonText = "Multiscan"
        Me.RButton_Extras_Multiscan.ButtonToggleColor = System.Drawing.Color.SlateBlue
        Me.RButton_Extras_Multiscan.ButtonTooltip = ""
        Me.RButton_Extras_Multiscan.DefaultColor = System.Drawing.Color.Gray
        Me.RButton_Extras_Multiscan.HoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.RButton_Extras_Multiscan.Location = New System.Drawing.Point(260, 23)
        Me.RButton_Extras_Multiscan.Margin = New System.Windows.Forms.Padding(0)
        Me.RButton_Extras_Multiscan.MouseDownColor = System.Drawing.Color.Silver
        Me.RButton_Extras_Multiscan.Name = "RButton_Extras_Multiscan"
        Me.RButton_Extras_Multiscan.Size = New System.Drawing.Size(80, 80)
        Me.RButton_Extras_Multiscan.TabIndex = 2
        Me.RButton_Extras_Multiscan.ToggleButton = True
        'Label_Tab_Extras
        Me.Label_Tab_Extras.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Tab_Extras.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Tab_Extras.Location = New System.Drawing.Point(453, 0)
        Me.Label_Tab_Extras.Name = "Label_Tab_Extras"
        Me.Label_Tab_Extras.Size = New System.Drawing.Size(144, 30)
        Me.Label_Tab_Extras.TabIndex = 8
        Me.Label_Tab_Extras.Text = "Extras"
        Me.Label_Tab_Extras.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'ToolTip1
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 1500
        Me.ToolTip1.OwnerDraw = True
        Me.ToolTip1.ReshowDelay = 100
        'ImageList1
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        'WhiteBalanceTooltipMultiline
        Me.WhiteBalanceTooltipMultiline.AutoPopDelay = 5000
        Me.WhiteBalanceTooltipMultiline.InitialDelay = 1500
        Me.WhiteBalanceTooltipMultiline.OwnerDraw = True
        Me.WhiteBalanceTooltipMultiline.ReshowDelay = 100
        'MyAutoscanRibbon
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.Controls.Add(Me.MainTLP)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "MyAutoscanRibbon"
        Me.Size = New System.Drawing.Size(1864, 566)
        Me.TLP_Sceye.ResumeLayout(False)
        Me.TLP_Sceye.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TLP_ScanSettings_Brightness.ResumeLayout(False)
        Me.TLP_ScanSettings.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.Panel_Resolution.ResumeLayout(False)
        Me.TLP_DeviceSettings.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.MainTLP.ResumeLayout(False)
        Me.MainTLP.PerformLayout()
        Me.TLP_Docs.ResumeLayout(False)
        Me.TLP_Docs_Edit.ResumeLayout(False)
        Me.TLP_Docs_ThumbnailSize.ResumeLayout(False)
        Me.TLP_Docs_ThumbnailSize.PerformLayout()
        CType(Me.TBar_Docs_ThumbnailSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TLP_Pages.ResumeLayout(False)
        Me.TLP_Pages.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TLP_Pages_Rotate.ResumeLayout(False)
        Me.TLP_Pages_BorderRemoval.ResumeLayout(False)
        Me.TLP_Pages_BorderRemoval.PerformLayout()
        CType(Me.TBar_Pages_BorderRemoval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TLP_Pages_PostProcessing.ResumeLayout(False)
        CType(Me.TBar_Pages_Brightness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBar_Pages_Saturation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.TableLayoutPanel11.ResumeLayout(False)
        Me.TableLayoutPanel11.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TLP_Extras.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
