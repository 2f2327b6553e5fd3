Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist NICHT möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TP_General = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox_GeneralSettings_Language = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBox_GeneralSettings_PowerFrequency = New System.Windows.Forms.ComboBox()
        Me.CBox_GeneralSettings_ApplicationLanguage = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBox_GeneralSettings_OCRLanguage = New System.Windows.Forms.ComboBox()
        Me.GroupBox_GeneralSettings_MailClient = New System.Windows.Forms.GroupBox()
        Me.RButton_GeneralSettings_MailClient_Outlook = New System.Windows.Forms.RadioButton()
        Me.RButton_GeneralSettings_MailClient_MAPI = New System.Windows.Forms.RadioButton()
        Me.TP_Scan = New System.Windows.Forms.TabPage()
        Me.TLP_ScanSettings = New System.Windows.Forms.TableLayoutPanel()
        Me.TLP_ScanSettings_TimeScanInterval = New System.Windows.Forms.TableLayoutPanel()
        Me.ScanSettings_TBar_TimescanInterval = New System.Windows.Forms.TrackBar()
        Me.ScanSettings_TimescanInterval_Title_Label = New System.Windows.Forms.Label()
        Me.ScanSettings_TimescanInterval_Low_Label = New System.Windows.Forms.Label()
        Me.ScanSettings_TimescanInterval_High_Label = New System.Windows.Forms.Label()
        Me.ScanSettings_TimescanInterval_CurrentValue_Label = New System.Windows.Forms.Label()
        Me.ScanSettings_CheckBox_AutoWhiteBalance = New System.Windows.Forms.CheckBox()
        Me.ScanSettings_CheckBox_ScanSound = New System.Windows.Forms.CheckBox()
        Me.TLP_ScanSettings_AutoSnapshotDelay = New System.Windows.Forms.TableLayoutPanel()
        Me.ScanSettings_TBar_AutoSnapshotDelay = New System.Windows.Forms.TrackBar()
        Me.ScanSettings_AutoSnapshotDelay_Title = New System.Windows.Forms.Label()
        Me.ScanSettings_AutoSnapshotDelay_low_Label = New System.Windows.Forms.Label()
        Me.ScanSettings_AutoSnapshotDelay_high_Label = New System.Windows.Forms.Label()
        Me.ScanSettings_AutoSnapshotDelay_CurrentValue_Label = New System.Windows.Forms.Label()
        Me.ScanSettings_CheckBox_AlwaysA4 = New System.Windows.Forms.CheckBox()
        Me.TLP_ScanSettings_AutoExportDelay = New System.Windows.Forms.TableLayoutPanel()
        Me.ScanSettings_TBar_AutoExportDelay = New System.Windows.Forms.TrackBar()
        Me.ScanSettings_AutoExportDelay_Title = New System.Windows.Forms.Label()
        Me.ScanSettings_AutoExportDelay_low_Label = New System.Windows.Forms.Label()
        Me.ScanSettings_AutoExportDelay_high_Label = New System.Windows.Forms.Label()
        Me.ScanSettings_AutoExportDelay_CurrentValue_Label = New System.Windows.Forms.Label()
        Me.TLP_ScanSettings_BrightnessBoost = New System.Windows.Forms.TableLayoutPanel()
        Me.ScanSettings_BrightnessBoost_low_label = New System.Windows.Forms.Label()
        Me.ScanSettings_BrightnessBoost_high_label = New System.Windows.Forms.Label()
        Me.ScanSettings_TBar_BrightnessBoost = New System.Windows.Forms.TrackBar()
        Me.ScanSettings_BrightnessBoost_Title = New System.Windows.Forms.Label()
        Me.ScanSettings_BrightnessBoost_CurrentValue_Label = New System.Windows.Forms.Label()
        Me.ScanSettings_CheckBox_SinglePageDocuments = New System.Windows.Forms.CheckBox()
        Me.ScanSettings_Checkbox_ExportMode = New System.Windows.Forms.CheckBox()
        Me.ScanSettings_Checkbox_OptimizedWhite = New System.Windows.Forms.CheckBox()
        Me.CBox_TWAINParameterPriority = New System.Windows.Forms.CheckBox()
        Me.CBox_AmbientOption = New System.Windows.Forms.ComboBox()
        Me.TP_DocsPages = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBox_MailAttachment_zip = New System.Windows.Forms.CheckBox()
        Me.Label_MailAttachmentSettings = New System.Windows.Forms.Label()
        Me.RButton_MailAttachment_pdf = New System.Windows.Forms.RadioButton()
        Me.RButton_MailAttachment_tif = New System.Windows.Forms.RadioButton()
        Me.CBox_DocsAndPages_MultiDocumentSupport = New System.Windows.Forms.CheckBox()
        Me.TP_Barcodes = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBox_Enable_Barcodes = New System.Windows.Forms.CheckBox()
        Me.Button_Configure_Barcode = New System.Windows.Forms.Button()
        Me.TP_AutiStaSettings = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBox_AutistaTwainCapacityShowWarnMessage = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TBar_AutistaTwainCapacity = New System.Windows.Forms.TrackBar()
        Me.CBox_AutistaTwainCapacityEnabled = New System.Windows.Forms.CheckBox()
        Me.lbl_AutistaTwainWarningLevel = New System.Windows.Forms.Label()
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBox_AutistaTwainSessionTimeEnabled = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbl_AutistaTwainSessionTime = New System.Windows.Forms.Label()
        Me.TBar_AutistaTwainSessionTime = New System.Windows.Forms.TrackBar()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel11 = New System.Windows.Forms.TableLayoutPanel()
        Me.CBox_TransferV_Einbetten = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel12 = New System.Windows.Forms.TableLayoutPanel()
        Me.TBox_TransferV_AG_Name = New System.Windows.Forms.TextBox()
        Me.TBox_TransferV_AG_Strasse = New System.Windows.Forms.TextBox()
        Me.TBox_TransferV_AG_Ort = New System.Windows.Forms.TextBox()
        Me.TBox_TransferV_AG_PLZ = New System.Windows.Forms.TextBox()
        Me.TBox_TransferV_AG_OrgEinheit = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel13 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TBox_TransferV_AN_Name = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TBox_TransferV_AN_Strasse = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TBox_TransferV_AN_Ort = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TBox_TransferV_AN_PLZ = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TBox_TransferV_AN_OrgEinheit = New System.Windows.Forms.TextBox()
        Me.CtrlSceyeLicense1 = New TorriMex.ctrlSceyeLicense()
        Me.CtrlMultiSelection1 = New TorriMex.ctrlMultiSelection()
        Me.CtrlCompressionSetting3 = New TorriMex.ctrlCompressionSetting()
        Me.CtrlMultiSelection2 = New TorriMex.ctrlMultiSelection()
        Me.CtrlCompressionSetting2 = New TorriMex.ctrlCompressionSetting()
        Me.CtrlMultiSelection3 = New TorriMex.ctrlMultiSelection()
        Me.CtrlCompressionSetting1 = New TorriMex.ctrlCompressionSetting()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel14 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TBox_TransferV_UserName = New System.Windows.Forms.TextBox()
        Me.TBox_TransferV_SystemName = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.TP_General.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox_GeneralSettings_Language.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.GroupBox_GeneralSettings_MailClient.SuspendLayout()
        Me.TP_Scan.SuspendLayout()
        Me.TLP_ScanSettings.SuspendLayout()
        Me.TLP_ScanSettings_TimeScanInterval.SuspendLayout()
        CType(Me.ScanSettings_TBar_TimescanInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TLP_ScanSettings_AutoSnapshotDelay.SuspendLayout()
        CType(Me.ScanSettings_TBar_AutoSnapshotDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TLP_ScanSettings_AutoExportDelay.SuspendLayout()
        CType(Me.ScanSettings_TBar_AutoExportDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TLP_ScanSettings_BrightnessBoost.SuspendLayout()
        CType(Me.ScanSettings_TBar_BrightnessBoost, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP_DocsPages.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.TP_Barcodes.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TP_AutiStaSettings.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        CType(Me.TBar_AutistaTwainCapacity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel10.SuspendLayout()
        CType(Me.TBar_AutistaTwainSessionTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel11.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel12.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel13.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TableLayoutPanel14.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TP_General)
        Me.TabControl1.Controls.Add(Me.TP_Scan)
        Me.TabControl1.Controls.Add(Me.TP_DocsPages)
        Me.TabControl1.Controls.Add(Me.TP_Barcodes)
        Me.TabControl1.Controls.Add(Me.TP_AutiStaSettings)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(923, 715)
        Me.TabControl1.TabIndex = 2
        '
        'TP_General
        '
        Me.TP_General.Controls.Add(Me.TableLayoutPanel1)
        Me.TP_General.Location = New System.Drawing.Point(4, 22)
        Me.TP_General.Name = "TP_General"
        Me.TP_General.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_General.Size = New System.Drawing.Size(915, 689)
        Me.TP_General.TabIndex = 0
        Me.TP_General.Text = "General Settings"
        Me.TP_General.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.79576!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.20424!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox4, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox_GeneralSettings_Language, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox_GeneralSettings_MailClient, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 194.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(909, 683)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CtrlSceyeLicense1)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(319, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.TableLayoutPanel1.SetRowSpan(Me.GroupBox4, 2)
        Me.GroupBox4.Size = New System.Drawing.Size(587, 677)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "sceye"
        '
        'GroupBox_GeneralSettings_Language
        '
        Me.GroupBox_GeneralSettings_Language.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox_GeneralSettings_Language.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox_GeneralSettings_Language.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox_GeneralSettings_Language.Name = "GroupBox_GeneralSettings_Language"
        Me.GroupBox_GeneralSettings_Language.Size = New System.Drawing.Size(310, 483)
        Me.GroupBox_GeneralSettings_Language.TabIndex = 0
        Me.GroupBox_GeneralSettings_Language.TabStop = False
        Me.GroupBox_GeneralSettings_Language.Text = "Language / Country"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.CBox_GeneralSettings_PowerFrequency, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.CBox_GeneralSettings_ApplicationLanguage, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label3, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.CBox_GeneralSettings_OCRLanguage, 0, 4)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TableLayoutPanel2.RowCount = 9
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(304, 464)
        Me.TableLayoutPanel2.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(13, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(288, 30)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Application language"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBox_GeneralSettings_PowerFrequency
        '
        Me.CBox_GeneralSettings_PowerFrequency.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBox_GeneralSettings_PowerFrequency.FormattingEnabled = True
        Me.CBox_GeneralSettings_PowerFrequency.Items.AddRange(New Object() {"50Hz (most Countries)", "60Hz (USA, ...)"})
        Me.CBox_GeneralSettings_PowerFrequency.Location = New System.Drawing.Point(20, 174)
        Me.CBox_GeneralSettings_PowerFrequency.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.CBox_GeneralSettings_PowerFrequency.Name = "CBox_GeneralSettings_PowerFrequency"
        Me.CBox_GeneralSettings_PowerFrequency.Size = New System.Drawing.Size(281, 21)
        Me.CBox_GeneralSettings_PowerFrequency.TabIndex = 5
        '
        'CBox_GeneralSettings_ApplicationLanguage
        '
        Me.CBox_GeneralSettings_ApplicationLanguage.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBox_GeneralSettings_ApplicationLanguage.FormattingEnabled = True
        Me.CBox_GeneralSettings_ApplicationLanguage.Location = New System.Drawing.Point(20, 34)
        Me.CBox_GeneralSettings_ApplicationLanguage.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.CBox_GeneralSettings_ApplicationLanguage.Name = "CBox_GeneralSettings_ApplicationLanguage"
        Me.CBox_GeneralSettings_ApplicationLanguage.Size = New System.Drawing.Size(281, 21)
        Me.CBox_GeneralSettings_ApplicationLanguage.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(13, 140)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(288, 30)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Power frequency"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(13, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(288, 30)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "OCR language"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBox_GeneralSettings_OCRLanguage
        '
        Me.CBox_GeneralSettings_OCRLanguage.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBox_GeneralSettings_OCRLanguage.FormattingEnabled = True
        Me.CBox_GeneralSettings_OCRLanguage.Location = New System.Drawing.Point(20, 104)
        Me.CBox_GeneralSettings_OCRLanguage.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.CBox_GeneralSettings_OCRLanguage.Name = "CBox_GeneralSettings_OCRLanguage"
        Me.CBox_GeneralSettings_OCRLanguage.Size = New System.Drawing.Size(281, 21)
        Me.CBox_GeneralSettings_OCRLanguage.TabIndex = 3
        '
        'GroupBox_GeneralSettings_MailClient
        '
        Me.GroupBox_GeneralSettings_MailClient.Controls.Add(Me.RButton_GeneralSettings_MailClient_Outlook)
        Me.GroupBox_GeneralSettings_MailClient.Controls.Add(Me.RButton_GeneralSettings_MailClient_MAPI)
        Me.GroupBox_GeneralSettings_MailClient.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox_GeneralSettings_MailClient.Location = New System.Drawing.Point(3, 492)
        Me.GroupBox_GeneralSettings_MailClient.Name = "GroupBox_GeneralSettings_MailClient"
        Me.GroupBox_GeneralSettings_MailClient.Size = New System.Drawing.Size(310, 188)
        Me.GroupBox_GeneralSettings_MailClient.TabIndex = 2
        Me.GroupBox_GeneralSettings_MailClient.TabStop = False
        Me.GroupBox_GeneralSettings_MailClient.Text = "GroupBox1"
        '
        'RButton_GeneralSettings_MailClient_Outlook
        '
        Me.RButton_GeneralSettings_MailClient_Outlook.Location = New System.Drawing.Point(19, 74)
        Me.RButton_GeneralSettings_MailClient_Outlook.Name = "RButton_GeneralSettings_MailClient_Outlook"
        Me.RButton_GeneralSettings_MailClient_Outlook.Size = New System.Drawing.Size(271, 40)
        Me.RButton_GeneralSettings_MailClient_Outlook.TabIndex = 1
        Me.RButton_GeneralSettings_MailClient_Outlook.TabStop = True
        Me.RButton_GeneralSettings_MailClient_Outlook.Text = "RadioButton2"
        Me.RButton_GeneralSettings_MailClient_Outlook.UseVisualStyleBackColor = True
        '
        'RButton_GeneralSettings_MailClient_MAPI
        '
        Me.RButton_GeneralSettings_MailClient_MAPI.Location = New System.Drawing.Point(19, 23)
        Me.RButton_GeneralSettings_MailClient_MAPI.Name = "RButton_GeneralSettings_MailClient_MAPI"
        Me.RButton_GeneralSettings_MailClient_MAPI.Size = New System.Drawing.Size(271, 40)
        Me.RButton_GeneralSettings_MailClient_MAPI.TabIndex = 0
        Me.RButton_GeneralSettings_MailClient_MAPI.TabStop = True
        Me.RButton_GeneralSettings_MailClient_MAPI.Text = "RadioButton1"
        Me.RButton_GeneralSettings_MailClient_MAPI.UseVisualStyleBackColor = True
        '
        'TP_Scan
        '
        Me.TP_Scan.Controls.Add(Me.TLP_ScanSettings)
        Me.TP_Scan.Location = New System.Drawing.Point(4, 22)
        Me.TP_Scan.Name = "TP_Scan"
        Me.TP_Scan.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_Scan.Size = New System.Drawing.Size(915, 689)
        Me.TP_Scan.TabIndex = 1
        Me.TP_Scan.Text = "Scan Settings"
        Me.TP_Scan.UseVisualStyleBackColor = True
        '
        'TLP_ScanSettings
        '
        Me.TLP_ScanSettings.ColumnCount = 2
        Me.TLP_ScanSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_ScanSettings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_ScanSettings.Controls.Add(Me.TLP_ScanSettings_TimeScanInterval, 0, 0)
        Me.TLP_ScanSettings.Controls.Add(Me.ScanSettings_CheckBox_AutoWhiteBalance, 0, 10)
        Me.TLP_ScanSettings.Controls.Add(Me.ScanSettings_CheckBox_ScanSound, 0, 9)
        Me.TLP_ScanSettings.Controls.Add(Me.TLP_ScanSettings_AutoSnapshotDelay, 0, 2)
        Me.TLP_ScanSettings.Controls.Add(Me.ScanSettings_CheckBox_AlwaysA4, 0, 8)
        Me.TLP_ScanSettings.Controls.Add(Me.TLP_ScanSettings_AutoExportDelay, 0, 4)
        Me.TLP_ScanSettings.Controls.Add(Me.TLP_ScanSettings_BrightnessBoost, 0, 6)
        Me.TLP_ScanSettings.Controls.Add(Me.ScanSettings_CheckBox_SinglePageDocuments, 1, 8)
        Me.TLP_ScanSettings.Controls.Add(Me.ScanSettings_Checkbox_ExportMode, 1, 9)
        Me.TLP_ScanSettings.Controls.Add(Me.ScanSettings_Checkbox_OptimizedWhite, 1, 10)
        Me.TLP_ScanSettings.Controls.Add(Me.CBox_TWAINParameterPriority, 0, 11)
        Me.TLP_ScanSettings.Controls.Add(Me.CBox_AmbientOption, 1, 11)
        Me.TLP_ScanSettings.Location = New System.Drawing.Point(83, 18)
        Me.TLP_ScanSettings.Name = "TLP_ScanSettings"
        Me.TLP_ScanSettings.RowCount = 12
        Me.TLP_ScanSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP_ScanSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_ScanSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP_ScanSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_ScanSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP_ScanSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_ScanSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TLP_ScanSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TLP_ScanSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TLP_ScanSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TLP_ScanSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TLP_ScanSettings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TLP_ScanSettings.Size = New System.Drawing.Size(682, 609)
        Me.TLP_ScanSettings.TabIndex = 6
        '
        'TLP_ScanSettings_TimeScanInterval
        '
        Me.TLP_ScanSettings_TimeScanInterval.ColumnCount = 3
        Me.TLP_ScanSettings.SetColumnSpan(Me.TLP_ScanSettings_TimeScanInterval, 2)
        Me.TLP_ScanSettings_TimeScanInterval.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TLP_ScanSettings_TimeScanInterval.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_ScanSettings_TimeScanInterval.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TLP_ScanSettings_TimeScanInterval.Controls.Add(Me.ScanSettings_TBar_TimescanInterval, 0, 1)
        Me.TLP_ScanSettings_TimeScanInterval.Controls.Add(Me.ScanSettings_TimescanInterval_Title_Label, 0, 0)
        Me.TLP_ScanSettings_TimeScanInterval.Controls.Add(Me.ScanSettings_TimescanInterval_Low_Label, 0, 2)
        Me.TLP_ScanSettings_TimeScanInterval.Controls.Add(Me.ScanSettings_TimescanInterval_High_Label, 2, 2)
        Me.TLP_ScanSettings_TimeScanInterval.Controls.Add(Me.ScanSettings_TimescanInterval_CurrentValue_Label, 1, 2)
        Me.TLP_ScanSettings_TimeScanInterval.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_ScanSettings_TimeScanInterval.Location = New System.Drawing.Point(3, 3)
        Me.TLP_ScanSettings_TimeScanInterval.Name = "TLP_ScanSettings_TimeScanInterval"
        Me.TLP_ScanSettings_TimeScanInterval.RowCount = 3
        Me.TLP_ScanSettings_TimeScanInterval.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_ScanSettings_TimeScanInterval.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_ScanSettings_TimeScanInterval.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_ScanSettings_TimeScanInterval.Size = New System.Drawing.Size(676, 81)
        Me.TLP_ScanSettings_TimeScanInterval.TabIndex = 1
        '
        'ScanSettings_TBar_TimescanInterval
        '
        Me.TLP_ScanSettings_TimeScanInterval.SetColumnSpan(Me.ScanSettings_TBar_TimescanInterval, 3)
        Me.ScanSettings_TBar_TimescanInterval.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_TBar_TimescanInterval.Location = New System.Drawing.Point(3, 23)
        Me.ScanSettings_TBar_TimescanInterval.Name = "ScanSettings_TBar_TimescanInterval"
        Me.ScanSettings_TBar_TimescanInterval.Size = New System.Drawing.Size(670, 24)
        Me.ScanSettings_TBar_TimescanInterval.TabIndex = 0
        '
        'ScanSettings_TimescanInterval_Title_Label
        '
        Me.TLP_ScanSettings_TimeScanInterval.SetColumnSpan(Me.ScanSettings_TimescanInterval_Title_Label, 3)
        Me.ScanSettings_TimescanInterval_Title_Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_TimescanInterval_Title_Label.Location = New System.Drawing.Point(3, 0)
        Me.ScanSettings_TimescanInterval_Title_Label.Name = "ScanSettings_TimescanInterval_Title_Label"
        Me.ScanSettings_TimescanInterval_Title_Label.Size = New System.Drawing.Size(670, 20)
        Me.ScanSettings_TimescanInterval_Title_Label.TabIndex = 1
        Me.ScanSettings_TimescanInterval_Title_Label.Text = "timescan interval"
        Me.ScanSettings_TimescanInterval_Title_Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ScanSettings_TimescanInterval_Low_Label
        '
        Me.ScanSettings_TimescanInterval_Low_Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_TimescanInterval_Low_Label.Location = New System.Drawing.Point(3, 50)
        Me.ScanSettings_TimescanInterval_Low_Label.Name = "ScanSettings_TimescanInterval_Low_Label"
        Me.ScanSettings_TimescanInterval_Low_Label.Size = New System.Drawing.Size(94, 31)
        Me.ScanSettings_TimescanInterval_Low_Label.TabIndex = 2
        Me.ScanSettings_TimescanInterval_Low_Label.Text = "low"
        '
        'ScanSettings_TimescanInterval_High_Label
        '
        Me.ScanSettings_TimescanInterval_High_Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_TimescanInterval_High_Label.Location = New System.Drawing.Point(579, 50)
        Me.ScanSettings_TimescanInterval_High_Label.Name = "ScanSettings_TimescanInterval_High_Label"
        Me.ScanSettings_TimescanInterval_High_Label.Size = New System.Drawing.Size(94, 31)
        Me.ScanSettings_TimescanInterval_High_Label.TabIndex = 3
        Me.ScanSettings_TimescanInterval_High_Label.Text = "high"
        Me.ScanSettings_TimescanInterval_High_Label.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ScanSettings_TimescanInterval_CurrentValue_Label
        '
        Me.ScanSettings_TimescanInterval_CurrentValue_Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_TimescanInterval_CurrentValue_Label.Location = New System.Drawing.Point(103, 50)
        Me.ScanSettings_TimescanInterval_CurrentValue_Label.Name = "ScanSettings_TimescanInterval_CurrentValue_Label"
        Me.ScanSettings_TimescanInterval_CurrentValue_Label.Size = New System.Drawing.Size(470, 31)
        Me.ScanSettings_TimescanInterval_CurrentValue_Label.TabIndex = 4
        Me.ScanSettings_TimescanInterval_CurrentValue_Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ScanSettings_CheckBox_AutoWhiteBalance
        '
        Me.ScanSettings_CheckBox_AutoWhiteBalance.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScanSettings_CheckBox_AutoWhiteBalance.Location = New System.Drawing.Point(3, 536)
        Me.ScanSettings_CheckBox_AutoWhiteBalance.Name = "ScanSettings_CheckBox_AutoWhiteBalance"
        Me.ScanSettings_CheckBox_AutoWhiteBalance.Size = New System.Drawing.Size(335, 24)
        Me.ScanSettings_CheckBox_AutoWhiteBalance.TabIndex = 5
        Me.ScanSettings_CheckBox_AutoWhiteBalance.Text = "Auto-WhiteBalance"
        Me.ScanSettings_CheckBox_AutoWhiteBalance.UseVisualStyleBackColor = True
        '
        'ScanSettings_CheckBox_ScanSound
        '
        Me.ScanSettings_CheckBox_ScanSound.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScanSettings_CheckBox_ScanSound.AutoSize = True
        Me.ScanSettings_CheckBox_ScanSound.Location = New System.Drawing.Point(3, 499)
        Me.ScanSettings_CheckBox_ScanSound.Name = "ScanSettings_CheckBox_ScanSound"
        Me.ScanSettings_CheckBox_ScanSound.Size = New System.Drawing.Size(335, 17)
        Me.ScanSettings_CheckBox_ScanSound.TabIndex = 4
        Me.ScanSettings_CheckBox_ScanSound.Text = "Scan sound"
        Me.ScanSettings_CheckBox_ScanSound.UseVisualStyleBackColor = True
        '
        'TLP_ScanSettings_AutoSnapshotDelay
        '
        Me.TLP_ScanSettings_AutoSnapshotDelay.ColumnCount = 3
        Me.TLP_ScanSettings.SetColumnSpan(Me.TLP_ScanSettings_AutoSnapshotDelay, 2)
        Me.TLP_ScanSettings_AutoSnapshotDelay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TLP_ScanSettings_AutoSnapshotDelay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_ScanSettings_AutoSnapshotDelay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TLP_ScanSettings_AutoSnapshotDelay.Controls.Add(Me.ScanSettings_TBar_AutoSnapshotDelay, 0, 1)
        Me.TLP_ScanSettings_AutoSnapshotDelay.Controls.Add(Me.ScanSettings_AutoSnapshotDelay_Title, 0, 0)
        Me.TLP_ScanSettings_AutoSnapshotDelay.Controls.Add(Me.ScanSettings_AutoSnapshotDelay_low_Label, 0, 2)
        Me.TLP_ScanSettings_AutoSnapshotDelay.Controls.Add(Me.ScanSettings_AutoSnapshotDelay_high_Label, 2, 2)
        Me.TLP_ScanSettings_AutoSnapshotDelay.Controls.Add(Me.ScanSettings_AutoSnapshotDelay_CurrentValue_Label, 1, 2)
        Me.TLP_ScanSettings_AutoSnapshotDelay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_ScanSettings_AutoSnapshotDelay.Location = New System.Drawing.Point(3, 110)
        Me.TLP_ScanSettings_AutoSnapshotDelay.Name = "TLP_ScanSettings_AutoSnapshotDelay"
        Me.TLP_ScanSettings_AutoSnapshotDelay.RowCount = 3
        Me.TLP_ScanSettings_AutoSnapshotDelay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_ScanSettings_AutoSnapshotDelay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_ScanSettings_AutoSnapshotDelay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_ScanSettings_AutoSnapshotDelay.Size = New System.Drawing.Size(676, 81)
        Me.TLP_ScanSettings_AutoSnapshotDelay.TabIndex = 2
        '
        'ScanSettings_TBar_AutoSnapshotDelay
        '
        Me.TLP_ScanSettings_AutoSnapshotDelay.SetColumnSpan(Me.ScanSettings_TBar_AutoSnapshotDelay, 3)
        Me.ScanSettings_TBar_AutoSnapshotDelay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_TBar_AutoSnapshotDelay.Location = New System.Drawing.Point(3, 23)
        Me.ScanSettings_TBar_AutoSnapshotDelay.Name = "ScanSettings_TBar_AutoSnapshotDelay"
        Me.ScanSettings_TBar_AutoSnapshotDelay.Size = New System.Drawing.Size(670, 24)
        Me.ScanSettings_TBar_AutoSnapshotDelay.TabIndex = 0
        '
        'ScanSettings_AutoSnapshotDelay_Title
        '
        Me.TLP_ScanSettings_AutoSnapshotDelay.SetColumnSpan(Me.ScanSettings_AutoSnapshotDelay_Title, 3)
        Me.ScanSettings_AutoSnapshotDelay_Title.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_AutoSnapshotDelay_Title.Location = New System.Drawing.Point(3, 0)
        Me.ScanSettings_AutoSnapshotDelay_Title.Name = "ScanSettings_AutoSnapshotDelay_Title"
        Me.ScanSettings_AutoSnapshotDelay_Title.Size = New System.Drawing.Size(670, 20)
        Me.ScanSettings_AutoSnapshotDelay_Title.TabIndex = 1
        Me.ScanSettings_AutoSnapshotDelay_Title.Text = "automatic snapshot delay"
        Me.ScanSettings_AutoSnapshotDelay_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ScanSettings_AutoSnapshotDelay_low_Label
        '
        Me.ScanSettings_AutoSnapshotDelay_low_Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_AutoSnapshotDelay_low_Label.Location = New System.Drawing.Point(3, 50)
        Me.ScanSettings_AutoSnapshotDelay_low_Label.Name = "ScanSettings_AutoSnapshotDelay_low_Label"
        Me.ScanSettings_AutoSnapshotDelay_low_Label.Size = New System.Drawing.Size(94, 31)
        Me.ScanSettings_AutoSnapshotDelay_low_Label.TabIndex = 2
        Me.ScanSettings_AutoSnapshotDelay_low_Label.Text = "low"
        '
        'ScanSettings_AutoSnapshotDelay_high_Label
        '
        Me.ScanSettings_AutoSnapshotDelay_high_Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_AutoSnapshotDelay_high_Label.Location = New System.Drawing.Point(579, 50)
        Me.ScanSettings_AutoSnapshotDelay_high_Label.Name = "ScanSettings_AutoSnapshotDelay_high_Label"
        Me.ScanSettings_AutoSnapshotDelay_high_Label.Size = New System.Drawing.Size(94, 31)
        Me.ScanSettings_AutoSnapshotDelay_high_Label.TabIndex = 3
        Me.ScanSettings_AutoSnapshotDelay_high_Label.Text = "high"
        Me.ScanSettings_AutoSnapshotDelay_high_Label.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ScanSettings_AutoSnapshotDelay_CurrentValue_Label
        '
        Me.ScanSettings_AutoSnapshotDelay_CurrentValue_Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_AutoSnapshotDelay_CurrentValue_Label.Location = New System.Drawing.Point(103, 50)
        Me.ScanSettings_AutoSnapshotDelay_CurrentValue_Label.Name = "ScanSettings_AutoSnapshotDelay_CurrentValue_Label"
        Me.ScanSettings_AutoSnapshotDelay_CurrentValue_Label.Size = New System.Drawing.Size(470, 31)
        Me.ScanSettings_AutoSnapshotDelay_CurrentValue_Label.TabIndex = 4
        Me.ScanSettings_AutoSnapshotDelay_CurrentValue_Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ScanSettings_CheckBox_AlwaysA4
        '
        Me.ScanSettings_CheckBox_AlwaysA4.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScanSettings_CheckBox_AlwaysA4.AutoSize = True
        Me.ScanSettings_CheckBox_AlwaysA4.Location = New System.Drawing.Point(3, 459)
        Me.ScanSettings_CheckBox_AlwaysA4.Name = "ScanSettings_CheckBox_AlwaysA4"
        Me.ScanSettings_CheckBox_AlwaysA4.Size = New System.Drawing.Size(335, 17)
        Me.ScanSettings_CheckBox_AlwaysA4.TabIndex = 3
        Me.ScanSettings_CheckBox_AlwaysA4.Text = "Always A4 Format"
        Me.ScanSettings_CheckBox_AlwaysA4.UseVisualStyleBackColor = True
        '
        'TLP_ScanSettings_AutoExportDelay
        '
        Me.TLP_ScanSettings_AutoExportDelay.ColumnCount = 3
        Me.TLP_ScanSettings.SetColumnSpan(Me.TLP_ScanSettings_AutoExportDelay, 2)
        Me.TLP_ScanSettings_AutoExportDelay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TLP_ScanSettings_AutoExportDelay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_ScanSettings_AutoExportDelay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TLP_ScanSettings_AutoExportDelay.Controls.Add(Me.ScanSettings_TBar_AutoExportDelay, 0, 1)
        Me.TLP_ScanSettings_AutoExportDelay.Controls.Add(Me.ScanSettings_AutoExportDelay_Title, 0, 0)
        Me.TLP_ScanSettings_AutoExportDelay.Controls.Add(Me.ScanSettings_AutoExportDelay_low_Label, 0, 2)
        Me.TLP_ScanSettings_AutoExportDelay.Controls.Add(Me.ScanSettings_AutoExportDelay_high_Label, 2, 2)
        Me.TLP_ScanSettings_AutoExportDelay.Controls.Add(Me.ScanSettings_AutoExportDelay_CurrentValue_Label, 1, 2)
        Me.TLP_ScanSettings_AutoExportDelay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_ScanSettings_AutoExportDelay.Location = New System.Drawing.Point(3, 217)
        Me.TLP_ScanSettings_AutoExportDelay.Name = "TLP_ScanSettings_AutoExportDelay"
        Me.TLP_ScanSettings_AutoExportDelay.RowCount = 3
        Me.TLP_ScanSettings_AutoExportDelay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_ScanSettings_AutoExportDelay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_ScanSettings_AutoExportDelay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_ScanSettings_AutoExportDelay.Size = New System.Drawing.Size(676, 81)
        Me.TLP_ScanSettings_AutoExportDelay.TabIndex = 6
        '
        'ScanSettings_TBar_AutoExportDelay
        '
        Me.TLP_ScanSettings_AutoExportDelay.SetColumnSpan(Me.ScanSettings_TBar_AutoExportDelay, 3)
        Me.ScanSettings_TBar_AutoExportDelay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_TBar_AutoExportDelay.Location = New System.Drawing.Point(3, 23)
        Me.ScanSettings_TBar_AutoExportDelay.Name = "ScanSettings_TBar_AutoExportDelay"
        Me.ScanSettings_TBar_AutoExportDelay.Size = New System.Drawing.Size(670, 24)
        Me.ScanSettings_TBar_AutoExportDelay.TabIndex = 0
        '
        'ScanSettings_AutoExportDelay_Title
        '
        Me.TLP_ScanSettings_AutoExportDelay.SetColumnSpan(Me.ScanSettings_AutoExportDelay_Title, 3)
        Me.ScanSettings_AutoExportDelay_Title.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_AutoExportDelay_Title.Location = New System.Drawing.Point(3, 0)
        Me.ScanSettings_AutoExportDelay_Title.Name = "ScanSettings_AutoExportDelay_Title"
        Me.ScanSettings_AutoExportDelay_Title.Size = New System.Drawing.Size(670, 20)
        Me.ScanSettings_AutoExportDelay_Title.TabIndex = 1
        Me.ScanSettings_AutoExportDelay_Title.Text = "automatic export delay"
        Me.ScanSettings_AutoExportDelay_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ScanSettings_AutoExportDelay_low_Label
        '
        Me.ScanSettings_AutoExportDelay_low_Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_AutoExportDelay_low_Label.Location = New System.Drawing.Point(3, 50)
        Me.ScanSettings_AutoExportDelay_low_Label.Name = "ScanSettings_AutoExportDelay_low_Label"
        Me.ScanSettings_AutoExportDelay_low_Label.Size = New System.Drawing.Size(94, 31)
        Me.ScanSettings_AutoExportDelay_low_Label.TabIndex = 2
        Me.ScanSettings_AutoExportDelay_low_Label.Text = "low"
        '
        'ScanSettings_AutoExportDelay_high_Label
        '
        Me.ScanSettings_AutoExportDelay_high_Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_AutoExportDelay_high_Label.Location = New System.Drawing.Point(579, 50)
        Me.ScanSettings_AutoExportDelay_high_Label.Name = "ScanSettings_AutoExportDelay_high_Label"
        Me.ScanSettings_AutoExportDelay_high_Label.Size = New System.Drawing.Size(94, 31)
        Me.ScanSettings_AutoExportDelay_high_Label.TabIndex = 3
        Me.ScanSettings_AutoExportDelay_high_Label.Text = "high"
        Me.ScanSettings_AutoExportDelay_high_Label.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ScanSettings_AutoExportDelay_CurrentValue_Label
        '
        Me.ScanSettings_AutoExportDelay_CurrentValue_Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_AutoExportDelay_CurrentValue_Label.Location = New System.Drawing.Point(103, 50)
        Me.ScanSettings_AutoExportDelay_CurrentValue_Label.Name = "ScanSettings_AutoExportDelay_CurrentValue_Label"
        Me.ScanSettings_AutoExportDelay_CurrentValue_Label.Size = New System.Drawing.Size(470, 31)
        Me.ScanSettings_AutoExportDelay_CurrentValue_Label.TabIndex = 4
        Me.ScanSettings_AutoExportDelay_CurrentValue_Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TLP_ScanSettings_BrightnessBoost
        '
        Me.TLP_ScanSettings_BrightnessBoost.ColumnCount = 3
        Me.TLP_ScanSettings.SetColumnSpan(Me.TLP_ScanSettings_BrightnessBoost, 2)
        Me.TLP_ScanSettings_BrightnessBoost.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TLP_ScanSettings_BrightnessBoost.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_ScanSettings_BrightnessBoost.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TLP_ScanSettings_BrightnessBoost.Controls.Add(Me.ScanSettings_BrightnessBoost_low_label, 0, 2)
        Me.TLP_ScanSettings_BrightnessBoost.Controls.Add(Me.ScanSettings_BrightnessBoost_high_label, 2, 2)
        Me.TLP_ScanSettings_BrightnessBoost.Controls.Add(Me.ScanSettings_TBar_BrightnessBoost, 0, 1)
        Me.TLP_ScanSettings_BrightnessBoost.Controls.Add(Me.ScanSettings_BrightnessBoost_Title, 0, 0)
        Me.TLP_ScanSettings_BrightnessBoost.Controls.Add(Me.ScanSettings_BrightnessBoost_CurrentValue_Label, 1, 2)
        Me.TLP_ScanSettings_BrightnessBoost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_ScanSettings_BrightnessBoost.Location = New System.Drawing.Point(3, 324)
        Me.TLP_ScanSettings_BrightnessBoost.Name = "TLP_ScanSettings_BrightnessBoost"
        Me.TLP_ScanSettings_BrightnessBoost.RowCount = 3
        Me.TLP_ScanSettings_BrightnessBoost.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_ScanSettings_BrightnessBoost.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_ScanSettings_BrightnessBoost.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_ScanSettings_BrightnessBoost.Size = New System.Drawing.Size(676, 81)
        Me.TLP_ScanSettings_BrightnessBoost.TabIndex = 7
        '
        'ScanSettings_BrightnessBoost_low_label
        '
        Me.ScanSettings_BrightnessBoost_low_label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_BrightnessBoost_low_label.Location = New System.Drawing.Point(3, 50)
        Me.ScanSettings_BrightnessBoost_low_label.Name = "ScanSettings_BrightnessBoost_low_label"
        Me.ScanSettings_BrightnessBoost_low_label.Size = New System.Drawing.Size(94, 31)
        Me.ScanSettings_BrightnessBoost_low_label.TabIndex = 0
        Me.ScanSettings_BrightnessBoost_low_label.Text = "low"
        '
        'ScanSettings_BrightnessBoost_high_label
        '
        Me.ScanSettings_BrightnessBoost_high_label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_BrightnessBoost_high_label.Location = New System.Drawing.Point(579, 50)
        Me.ScanSettings_BrightnessBoost_high_label.Name = "ScanSettings_BrightnessBoost_high_label"
        Me.ScanSettings_BrightnessBoost_high_label.Size = New System.Drawing.Size(94, 31)
        Me.ScanSettings_BrightnessBoost_high_label.TabIndex = 1
        Me.ScanSettings_BrightnessBoost_high_label.Text = "high"
        Me.ScanSettings_BrightnessBoost_high_label.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ScanSettings_TBar_BrightnessBoost
        '
        Me.TLP_ScanSettings_BrightnessBoost.SetColumnSpan(Me.ScanSettings_TBar_BrightnessBoost, 3)
        Me.ScanSettings_TBar_BrightnessBoost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_TBar_BrightnessBoost.Location = New System.Drawing.Point(3, 23)
        Me.ScanSettings_TBar_BrightnessBoost.Maximum = 100
        Me.ScanSettings_TBar_BrightnessBoost.Name = "ScanSettings_TBar_BrightnessBoost"
        Me.ScanSettings_TBar_BrightnessBoost.Size = New System.Drawing.Size(670, 24)
        Me.ScanSettings_TBar_BrightnessBoost.TabIndex = 2
        Me.ScanSettings_TBar_BrightnessBoost.TickFrequency = 10
        '
        'ScanSettings_BrightnessBoost_Title
        '
        Me.TLP_ScanSettings_BrightnessBoost.SetColumnSpan(Me.ScanSettings_BrightnessBoost_Title, 3)
        Me.ScanSettings_BrightnessBoost_Title.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_BrightnessBoost_Title.Location = New System.Drawing.Point(3, 0)
        Me.ScanSettings_BrightnessBoost_Title.Name = "ScanSettings_BrightnessBoost_Title"
        Me.ScanSettings_BrightnessBoost_Title.Size = New System.Drawing.Size(670, 20)
        Me.ScanSettings_BrightnessBoost_Title.TabIndex = 3
        Me.ScanSettings_BrightnessBoost_Title.Text = "brightness boost"
        Me.ScanSettings_BrightnessBoost_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ScanSettings_BrightnessBoost_CurrentValue_Label
        '
        Me.ScanSettings_BrightnessBoost_CurrentValue_Label.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScanSettings_BrightnessBoost_CurrentValue_Label.Location = New System.Drawing.Point(103, 50)
        Me.ScanSettings_BrightnessBoost_CurrentValue_Label.Name = "ScanSettings_BrightnessBoost_CurrentValue_Label"
        Me.ScanSettings_BrightnessBoost_CurrentValue_Label.Size = New System.Drawing.Size(470, 31)
        Me.ScanSettings_BrightnessBoost_CurrentValue_Label.TabIndex = 4
        Me.ScanSettings_BrightnessBoost_CurrentValue_Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ScanSettings_CheckBox_SinglePageDocuments
        '
        Me.ScanSettings_CheckBox_SinglePageDocuments.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScanSettings_CheckBox_SinglePageDocuments.AutoSize = True
        Me.ScanSettings_CheckBox_SinglePageDocuments.Location = New System.Drawing.Point(344, 459)
        Me.ScanSettings_CheckBox_SinglePageDocuments.Name = "ScanSettings_CheckBox_SinglePageDocuments"
        Me.ScanSettings_CheckBox_SinglePageDocuments.Size = New System.Drawing.Size(335, 17)
        Me.ScanSettings_CheckBox_SinglePageDocuments.TabIndex = 8
        Me.ScanSettings_CheckBox_SinglePageDocuments.Text = "single page documents"
        Me.ScanSettings_CheckBox_SinglePageDocuments.UseVisualStyleBackColor = True
        '
        'ScanSettings_Checkbox_ExportMode
        '
        Me.ScanSettings_Checkbox_ExportMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScanSettings_Checkbox_ExportMode.AutoSize = True
        Me.ScanSettings_Checkbox_ExportMode.Location = New System.Drawing.Point(344, 499)
        Me.ScanSettings_Checkbox_ExportMode.Name = "ScanSettings_Checkbox_ExportMode"
        Me.ScanSettings_Checkbox_ExportMode.Size = New System.Drawing.Size(335, 17)
        Me.ScanSettings_Checkbox_ExportMode.TabIndex = 9
        Me.ScanSettings_Checkbox_ExportMode.Text = "Expert mode"
        Me.ScanSettings_Checkbox_ExportMode.UseVisualStyleBackColor = True
        '
        'ScanSettings_Checkbox_OptimizedWhite
        '
        Me.ScanSettings_Checkbox_OptimizedWhite.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScanSettings_Checkbox_OptimizedWhite.AutoSize = True
        Me.ScanSettings_Checkbox_OptimizedWhite.Location = New System.Drawing.Point(344, 539)
        Me.ScanSettings_Checkbox_OptimizedWhite.Name = "ScanSettings_Checkbox_OptimizedWhite"
        Me.ScanSettings_Checkbox_OptimizedWhite.Size = New System.Drawing.Size(335, 17)
        Me.ScanSettings_Checkbox_OptimizedWhite.TabIndex = 10
        Me.ScanSettings_Checkbox_OptimizedWhite.Text = "optimierter Hintergrund"
        Me.ScanSettings_Checkbox_OptimizedWhite.UseVisualStyleBackColor = True
        '
        'CBox_TWAINParameterPriority
        '
        Me.CBox_TWAINParameterPriority.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBox_TWAINParameterPriority.AutoSize = True
        Me.CBox_TWAINParameterPriority.Location = New System.Drawing.Point(3, 580)
        Me.CBox_TWAINParameterPriority.Name = "CBox_TWAINParameterPriority"
        Me.CBox_TWAINParameterPriority.Size = New System.Drawing.Size(335, 17)
        Me.CBox_TWAINParameterPriority.TabIndex = 11
        Me.CBox_TWAINParameterPriority.Text = "TWAIN-Aufrufpriorität für Farbmodus und Auflösung"
        Me.CBox_TWAINParameterPriority.UseVisualStyleBackColor = True
        '
        'CBox_AmbientOption
        '
        Me.CBox_AmbientOption.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBox_AmbientOption.FormattingEnabled = True
        Me.CBox_AmbientOption.Location = New System.Drawing.Point(344, 578)
        Me.CBox_AmbientOption.Name = "CBox_AmbientOption"
        Me.CBox_AmbientOption.Size = New System.Drawing.Size(335, 21)
        Me.CBox_AmbientOption.TabIndex = 12
        '
        'TP_DocsPages
        '
        Me.TP_DocsPages.Controls.Add(Me.TableLayoutPanel6)
        Me.TP_DocsPages.Location = New System.Drawing.Point(4, 22)
        Me.TP_DocsPages.Name = "TP_DocsPages"
        Me.TP_DocsPages.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_DocsPages.Size = New System.Drawing.Size(915, 689)
        Me.TP_DocsPages.TabIndex = 2
        Me.TP_DocsPages.Text = "Docs and Pages"
        Me.TP_DocsPages.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 2
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.CtrlMultiSelection1, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.CtrlCompressionSetting3, 0, 4)
        Me.TableLayoutPanel6.Controls.Add(Me.CtrlMultiSelection2, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.CtrlCompressionSetting2, 1, 3)
        Me.TableLayoutPanel6.Controls.Add(Me.CtrlMultiSelection3, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.CtrlCompressionSetting1, 0, 3)
        Me.TableLayoutPanel6.Controls.Add(Me.TableLayoutPanel7, 0, 6)
        Me.TableLayoutPanel6.Controls.Add(Me.CBox_DocsAndPages_MultiDocumentSupport, 1, 1)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 7
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(909, 683)
        Me.TableLayoutPanel6.TabIndex = 8
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 1
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.CBox_MailAttachment_zip, 0, 5)
        Me.TableLayoutPanel7.Controls.Add(Me.Label_MailAttachmentSettings, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.RButton_MailAttachment_pdf, 0, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.RButton_MailAttachment_tif, 0, 3)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(3, 555)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 7
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 24.99999!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(448, 125)
        Me.TableLayoutPanel7.TabIndex = 9
        '
        'CBox_MailAttachment_zip
        '
        Me.CBox_MailAttachment_zip.AutoSize = True
        Me.CBox_MailAttachment_zip.Checked = True
        Me.CBox_MailAttachment_zip.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBox_MailAttachment_zip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBox_MailAttachment_zip.Location = New System.Drawing.Point(20, 92)
        Me.CBox_MailAttachment_zip.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.CBox_MailAttachment_zip.Name = "CBox_MailAttachment_zip"
        Me.CBox_MailAttachment_zip.Size = New System.Drawing.Size(166, 17)
        Me.CBox_MailAttachment_zip.TabIndex = 2
        Me.CBox_MailAttachment_zip.Text = "put document(s) in one zip file"
        Me.CBox_MailAttachment_zip.UseVisualStyleBackColor = True
        '
        'Label_MailAttachmentSettings
        '
        Me.Label_MailAttachmentSettings.AutoSize = True
        Me.Label_MailAttachmentSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_MailAttachmentSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_MailAttachmentSettings.Location = New System.Drawing.Point(5, 0)
        Me.Label_MailAttachmentSettings.Margin = New System.Windows.Forms.Padding(5, 0, 3, 0)
        Me.Label_MailAttachmentSettings.Name = "Label_MailAttachmentSettings"
        Me.Label_MailAttachmentSettings.Size = New System.Drawing.Size(440, 23)
        Me.Label_MailAttachmentSettings.TabIndex = 0
        Me.Label_MailAttachmentSettings.Text = "Mail attachment settings"
        Me.Label_MailAttachmentSettings.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RButton_MailAttachment_pdf
        '
        Me.RButton_MailAttachment_pdf.AutoSize = True
        Me.RButton_MailAttachment_pdf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RButton_MailAttachment_pdf.Location = New System.Drawing.Point(20, 36)
        Me.RButton_MailAttachment_pdf.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.RButton_MailAttachment_pdf.Name = "RButton_MailAttachment_pdf"
        Me.RButton_MailAttachment_pdf.Size = New System.Drawing.Size(168, 17)
        Me.RButton_MailAttachment_pdf.TabIndex = 1
        Me.RButton_MailAttachment_pdf.Text = "send document(s) as pdf file(s)"
        Me.RButton_MailAttachment_pdf.UseVisualStyleBackColor = True
        '
        'RButton_MailAttachment_tif
        '
        Me.RButton_MailAttachment_tif.AutoSize = True
        Me.RButton_MailAttachment_tif.Checked = True
        Me.RButton_MailAttachment_tif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RButton_MailAttachment_tif.Location = New System.Drawing.Point(20, 59)
        Me.RButton_MailAttachment_tif.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.RButton_MailAttachment_tif.Name = "RButton_MailAttachment_tif"
        Me.RButton_MailAttachment_tif.Size = New System.Drawing.Size(161, 17)
        Me.RButton_MailAttachment_tif.TabIndex = 0
        Me.RButton_MailAttachment_tif.TabStop = True
        Me.RButton_MailAttachment_tif.Text = "send document(s) as tif file(s)"
        Me.RButton_MailAttachment_tif.UseVisualStyleBackColor = True
        '
        'CBox_DocsAndPages_MultiDocumentSupport
        '
        Me.CBox_DocsAndPages_MultiDocumentSupport.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBox_DocsAndPages_MultiDocumentSupport.AutoSize = True
        Me.CBox_DocsAndPages_MultiDocumentSupport.Location = New System.Drawing.Point(464, 183)
        Me.CBox_DocsAndPages_MultiDocumentSupport.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.CBox_DocsAndPages_MultiDocumentSupport.Name = "CBox_DocsAndPages_MultiDocumentSupport"
        Me.CBox_DocsAndPages_MultiDocumentSupport.Size = New System.Drawing.Size(442, 17)
        Me.CBox_DocsAndPages_MultiDocumentSupport.TabIndex = 10
        Me.CBox_DocsAndPages_MultiDocumentSupport.Text = "Twain MultiDocoumentSupport"
        Me.CBox_DocsAndPages_MultiDocumentSupport.UseVisualStyleBackColor = True
        '
        'TP_Barcodes
        '
        Me.TP_Barcodes.Controls.Add(Me.TableLayoutPanel5)
        Me.TP_Barcodes.Location = New System.Drawing.Point(4, 22)
        Me.TP_Barcodes.Name = "TP_Barcodes"
        Me.TP_Barcodes.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_Barcodes.Size = New System.Drawing.Size(915, 689)
        Me.TP_Barcodes.TabIndex = 3
        Me.TP_Barcodes.Text = "Barcodes"
        Me.TP_Barcodes.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 3
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.CBox_Enable_Barcodes, 1, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.Button_Configure_Barcode, 1, 2)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 4
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(909, 683)
        Me.TableLayoutPanel5.TabIndex = 0
        '
        'CBox_Enable_Barcodes
        '
        Me.CBox_Enable_Barcodes.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBox_Enable_Barcodes.Location = New System.Drawing.Point(366, 295)
        Me.CBox_Enable_Barcodes.Name = "CBox_Enable_Barcodes"
        Me.CBox_Enable_Barcodes.Size = New System.Drawing.Size(175, 24)
        Me.CBox_Enable_Barcodes.TabIndex = 1
        Me.CBox_Enable_Barcodes.Text = "Barcode-Erkennung aktivieren"
        Me.CBox_Enable_Barcodes.UseVisualStyleBackColor = True
        '
        'Button_Configure_Barcode
        '
        Me.Button_Configure_Barcode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Configure_Barcode.Location = New System.Drawing.Point(366, 350)
        Me.Button_Configure_Barcode.Name = "Button_Configure_Barcode"
        Me.Button_Configure_Barcode.Size = New System.Drawing.Size(175, 49)
        Me.Button_Configure_Barcode.TabIndex = 0
        Me.Button_Configure_Barcode.Text = "Barcode-Erkennung konfigurieren"
        Me.Button_Configure_Barcode.UseVisualStyleBackColor = True
        '
        'TP_AutiStaSettings
        '
        Me.TP_AutiStaSettings.Controls.Add(Me.TableLayoutPanel9)
        Me.TP_AutiStaSettings.Location = New System.Drawing.Point(4, 22)
        Me.TP_AutiStaSettings.Name = "TP_AutiStaSettings"
        Me.TP_AutiStaSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_AutiStaSettings.Size = New System.Drawing.Size(915, 689)
        Me.TP_AutiStaSettings.TabIndex = 4
        Me.TP_AutiStaSettings.Text = "AutiSta-SceyeTwain-Einstellungen"
        Me.TP_AutiStaSettings.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.ColumnCount = 3
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.68421!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.63158!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.68421!))
        Me.TableLayoutPanel9.Controls.Add(Me.TableLayoutPanel8, 1, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.TableLayoutPanel10, 1, 3)
        Me.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 5
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 56.71439!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 43.28561!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(909, 683)
        Me.TableLayoutPanel9.TabIndex = 13
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.ColumnCount = 5
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.65169!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 27.80899!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 43.47826!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 144.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.Label4, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.CBox_AutistaTwainCapacityShowWarnMessage, 1, 2)
        Me.TableLayoutPanel8.Controls.Add(Me.Label5, 1, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.TBar_AutistaTwainCapacity, 2, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.CBox_AutistaTwainCapacityEnabled, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.lbl_AutistaTwainWarningLevel, 4, 1)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(218, 220)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 3
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 26.77135!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 29.77429!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 43.45437!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(472, 124)
        Me.TableLayoutPanel8.TabIndex = 12
        '
        'Label4
        '
        Me.TableLayoutPanel8.SetColumnSpan(Me.Label4, 3)
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(42, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(281, 33)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Anzeige Puffer-Auslastung"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBox_AutistaTwainCapacityShowWarnMessage
        '
        Me.TableLayoutPanel8.SetColumnSpan(Me.CBox_AutistaTwainCapacityShowWarnMessage, 3)
        Me.CBox_AutistaTwainCapacityShowWarnMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBox_AutistaTwainCapacityShowWarnMessage.Location = New System.Drawing.Point(42, 74)
        Me.CBox_AutistaTwainCapacityShowWarnMessage.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.CBox_AutistaTwainCapacityShowWarnMessage.Name = "CBox_AutistaTwainCapacityShowWarnMessage"
        Me.CBox_AutistaTwainCapacityShowWarnMessage.Size = New System.Drawing.Size(281, 47)
        Me.CBox_AutistaTwainCapacityShowWarnMessage.TabIndex = 1
        Me.CBox_AutistaTwainCapacityShowWarnMessage.Text = "Warnmeldung aktivieren"
        Me.CBox_AutistaTwainCapacityShowWarnMessage.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(42, 33)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 36)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Warnschwelle:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBar_AutistaTwainCapacity
        '
        Me.TableLayoutPanel8.SetColumnSpan(Me.TBar_AutistaTwainCapacity, 2)
        Me.TBar_AutistaTwainCapacity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBar_AutistaTwainCapacity.LargeChange = 10
        Me.TBar_AutistaTwainCapacity.Location = New System.Drawing.Point(124, 36)
        Me.TBar_AutistaTwainCapacity.Minimum = 1
        Me.TBar_AutistaTwainCapacity.Name = "TBar_AutistaTwainCapacity"
        Me.TBar_AutistaTwainCapacity.Size = New System.Drawing.Size(199, 30)
        Me.TBar_AutistaTwainCapacity.TabIndex = 4
        Me.TBar_AutistaTwainCapacity.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TBar_AutistaTwainCapacity.Value = 10
        '
        'CBox_AutistaTwainCapacityEnabled
        '
        Me.CBox_AutistaTwainCapacityEnabled.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CBox_AutistaTwainCapacityEnabled.AutoSize = True
        Me.CBox_AutistaTwainCapacityEnabled.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBox_AutistaTwainCapacityEnabled.Location = New System.Drawing.Point(12, 9)
        Me.CBox_AutistaTwainCapacityEnabled.Name = "CBox_AutistaTwainCapacityEnabled"
        Me.CBox_AutistaTwainCapacityEnabled.Size = New System.Drawing.Size(15, 14)
        Me.CBox_AutistaTwainCapacityEnabled.TabIndex = 5
        Me.CBox_AutistaTwainCapacityEnabled.UseVisualStyleBackColor = True
        '
        'lbl_AutistaTwainWarningLevel
        '
        Me.lbl_AutistaTwainWarningLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_AutistaTwainWarningLevel.Location = New System.Drawing.Point(329, 33)
        Me.lbl_AutistaTwainWarningLevel.Name = "lbl_AutistaTwainWarningLevel"
        Me.lbl_AutistaTwainWarningLevel.Size = New System.Drawing.Size(140, 36)
        Me.lbl_AutistaTwainWarningLevel.TabIndex = 6
        Me.lbl_AutistaTwainWarningLevel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TableLayoutPanel10
        '
        Me.TableLayoutPanel10.ColumnCount = 6
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel10.Controls.Add(Me.CBox_AutistaTwainSessionTimeEnabled, 0, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.Label6, 1, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.Label7, 1, 1)
        Me.TableLayoutPanel10.Controls.Add(Me.lbl_AutistaTwainSessionTime, 5, 1)
        Me.TableLayoutPanel10.Controls.Add(Me.TBar_AutistaTwainSessionTime, 2, 1)
        Me.TableLayoutPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel10.Location = New System.Drawing.Point(218, 390)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        Me.TableLayoutPanel10.RowCount = 3
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel10.Size = New System.Drawing.Size(472, 124)
        Me.TableLayoutPanel10.TabIndex = 13
        '
        'CBox_AutistaTwainSessionTimeEnabled
        '
        Me.CBox_AutistaTwainSessionTimeEnabled.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CBox_AutistaTwainSessionTimeEnabled.AutoSize = True
        Me.CBox_AutistaTwainSessionTimeEnabled.Location = New System.Drawing.Point(15, 18)
        Me.CBox_AutistaTwainSessionTimeEnabled.Name = "CBox_AutistaTwainSessionTimeEnabled"
        Me.CBox_AutistaTwainSessionTimeEnabled.Size = New System.Drawing.Size(15, 14)
        Me.CBox_AutistaTwainSessionTimeEnabled.TabIndex = 0
        Me.CBox_AutistaTwainSessionTimeEnabled.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.TableLayoutPanel10.SetColumnSpan(Me.Label6, 4)
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(48, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(324, 50)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Anzeige verbleibende TWAIN-Sitzungszeit"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(48, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 37)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Sitzungszeit:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_AutistaTwainSessionTime
        '
        Me.lbl_AutistaTwainSessionTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_AutistaTwainSessionTime.Location = New System.Drawing.Point(378, 50)
        Me.lbl_AutistaTwainSessionTime.Name = "lbl_AutistaTwainSessionTime"
        Me.lbl_AutistaTwainSessionTime.Size = New System.Drawing.Size(91, 37)
        Me.lbl_AutistaTwainSessionTime.TabIndex = 4
        Me.lbl_AutistaTwainSessionTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBar_AutistaTwainSessionTime
        '
        Me.TableLayoutPanel10.SetColumnSpan(Me.TBar_AutistaTwainSessionTime, 3)
        Me.TBar_AutistaTwainSessionTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBar_AutistaTwainSessionTime.Location = New System.Drawing.Point(158, 53)
        Me.TBar_AutistaTwainSessionTime.Maximum = 3600
        Me.TBar_AutistaTwainSessionTime.Minimum = 120
        Me.TBar_AutistaTwainSessionTime.Name = "TBar_AutistaTwainSessionTime"
        Me.TBar_AutistaTwainSessionTime.Size = New System.Drawing.Size(214, 31)
        Me.TBar_AutistaTwainSessionTime.TabIndex = 3
        Me.TBar_AutistaTwainSessionTime.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TBar_AutistaTwainSessionTime.Value = 120
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(929, 771)
        Me.TableLayoutPanel3.TabIndex = 3
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Btn_OK, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Btn_Cancel, 1, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(596, 724)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(330, 44)
        Me.TableLayoutPanel4.TabIndex = 3
        '
        'Btn_OK
        '
        Me.Btn_OK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn_OK.Location = New System.Drawing.Point(3, 3)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(159, 38)
        Me.Btn_OK.TabIndex = 0
        Me.Btn_OK.Text = "OK"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn_Cancel.Location = New System.Drawing.Point(168, 3)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(159, 38)
        Me.Btn_Cancel.TabIndex = 1
        Me.Btn_Cancel.Text = "Cancel"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel11)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(915, 689)
        Me.TabPage1.TabIndex = 5
        Me.TabPage1.Text = "Transfervermerk"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel11
        '
        Me.TableLayoutPanel11.ColumnCount = 4
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel11.Controls.Add(Me.CBox_TransferV_Einbetten, 0, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.GroupBox1, 0, 1)
        Me.TableLayoutPanel11.Controls.Add(Me.GroupBox2, 2, 1)
        Me.TableLayoutPanel11.Controls.Add(Me.GroupBox3, 0, 6)
        Me.TableLayoutPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel11.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel11.Name = "TableLayoutPanel11"
        Me.TableLayoutPanel11.RowCount = 9
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel11.Size = New System.Drawing.Size(909, 683)
        Me.TableLayoutPanel11.TabIndex = 0
        '
        'CBox_TransferV_Einbetten
        '
        Me.CBox_TransferV_Einbetten.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CBox_TransferV_Einbetten.AutoSize = True
        Me.TableLayoutPanel11.SetColumnSpan(Me.CBox_TransferV_Einbetten, 2)
        Me.CBox_TransferV_Einbetten.Location = New System.Drawing.Point(3, 11)
        Me.CBox_TransferV_Einbetten.Name = "CBox_TransferV_Einbetten"
        Me.CBox_TransferV_Einbetten.Size = New System.Drawing.Size(448, 17)
        Me.CBox_TransferV_Einbetten.TabIndex = 0
        Me.CBox_TransferV_Einbetten.Text = "Transfervermerk in PDF-Dateien einbetten"
        Me.CBox_TransferV_Einbetten.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(422, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Name:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 66)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(422, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Strasse:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 124)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(422, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Ort:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 182)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(422, 13)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Postleitzahl:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(3, 240)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(422, 13)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Organisationseinheit:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TableLayoutPanel11.SetColumnSpan(Me.GroupBox1, 2)
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel12)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(10, 43)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.TableLayoutPanel11.SetRowSpan(Me.GroupBox1, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(434, 314)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Auftraggeber"
        '
        'TableLayoutPanel12
        '
        Me.TableLayoutPanel12.ColumnCount = 1
        Me.TableLayoutPanel12.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel12.Controls.Add(Me.Label9, 0, 0)
        Me.TableLayoutPanel12.Controls.Add(Me.Label10, 0, 2)
        Me.TableLayoutPanel12.Controls.Add(Me.Label13, 0, 8)
        Me.TableLayoutPanel12.Controls.Add(Me.Label12, 0, 6)
        Me.TableLayoutPanel12.Controls.Add(Me.Label11, 0, 4)
        Me.TableLayoutPanel12.Controls.Add(Me.TBox_TransferV_AG_Name, 0, 1)
        Me.TableLayoutPanel12.Controls.Add(Me.TBox_TransferV_AG_Strasse, 0, 3)
        Me.TableLayoutPanel12.Controls.Add(Me.TBox_TransferV_AG_Ort, 0, 5)
        Me.TableLayoutPanel12.Controls.Add(Me.TBox_TransferV_AG_PLZ, 0, 7)
        Me.TableLayoutPanel12.Controls.Add(Me.TBox_TransferV_AG_OrgEinheit, 0, 9)
        Me.TableLayoutPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel12.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel12.Name = "TableLayoutPanel12"
        Me.TableLayoutPanel12.RowCount = 10
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel12.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel12.Size = New System.Drawing.Size(428, 295)
        Me.TableLayoutPanel12.TabIndex = 0
        '
        'TBox_TransferV_AG_Name
        '
        Me.TBox_TransferV_AG_Name.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_TransferV_AG_Name.Location = New System.Drawing.Point(3, 33)
        Me.TBox_TransferV_AG_Name.Name = "TBox_TransferV_AG_Name"
        Me.TBox_TransferV_AG_Name.Size = New System.Drawing.Size(422, 20)
        Me.TBox_TransferV_AG_Name.TabIndex = 7
        '
        'TBox_TransferV_AG_Strasse
        '
        Me.TBox_TransferV_AG_Strasse.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_TransferV_AG_Strasse.Location = New System.Drawing.Point(3, 91)
        Me.TBox_TransferV_AG_Strasse.Name = "TBox_TransferV_AG_Strasse"
        Me.TBox_TransferV_AG_Strasse.Size = New System.Drawing.Size(422, 20)
        Me.TBox_TransferV_AG_Strasse.TabIndex = 8
        '
        'TBox_TransferV_AG_Ort
        '
        Me.TBox_TransferV_AG_Ort.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_TransferV_AG_Ort.Location = New System.Drawing.Point(3, 149)
        Me.TBox_TransferV_AG_Ort.Name = "TBox_TransferV_AG_Ort"
        Me.TBox_TransferV_AG_Ort.Size = New System.Drawing.Size(422, 20)
        Me.TBox_TransferV_AG_Ort.TabIndex = 9
        '
        'TBox_TransferV_AG_PLZ
        '
        Me.TBox_TransferV_AG_PLZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_TransferV_AG_PLZ.Location = New System.Drawing.Point(3, 207)
        Me.TBox_TransferV_AG_PLZ.Name = "TBox_TransferV_AG_PLZ"
        Me.TBox_TransferV_AG_PLZ.Size = New System.Drawing.Size(422, 20)
        Me.TBox_TransferV_AG_PLZ.TabIndex = 10
        '
        'TBox_TransferV_AG_OrgEinheit
        '
        Me.TBox_TransferV_AG_OrgEinheit.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_TransferV_AG_OrgEinheit.Location = New System.Drawing.Point(3, 268)
        Me.TBox_TransferV_AG_OrgEinheit.Name = "TBox_TransferV_AG_OrgEinheit"
        Me.TBox_TransferV_AG_OrgEinheit.Size = New System.Drawing.Size(422, 20)
        Me.TBox_TransferV_AG_OrgEinheit.TabIndex = 11
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TableLayoutPanel11.SetColumnSpan(Me.GroupBox2, 2)
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel13)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(464, 43)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.TableLayoutPanel11.SetRowSpan(Me.GroupBox2, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(435, 314)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Auftragnehmer"
        '
        'TableLayoutPanel13
        '
        Me.TableLayoutPanel13.ColumnCount = 1
        Me.TableLayoutPanel13.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel13.Controls.Add(Me.TBox_TransferV_AN_OrgEinheit, 0, 9)
        Me.TableLayoutPanel13.Controls.Add(Me.Label8, 0, 0)
        Me.TableLayoutPanel13.Controls.Add(Me.TBox_TransferV_AN_Name, 0, 1)
        Me.TableLayoutPanel13.Controls.Add(Me.Label14, 0, 2)
        Me.TableLayoutPanel13.Controls.Add(Me.TBox_TransferV_AN_Strasse, 0, 3)
        Me.TableLayoutPanel13.Controls.Add(Me.Label15, 0, 4)
        Me.TableLayoutPanel13.Controls.Add(Me.TBox_TransferV_AN_Ort, 0, 5)
        Me.TableLayoutPanel13.Controls.Add(Me.Label16, 0, 6)
        Me.TableLayoutPanel13.Controls.Add(Me.TBox_TransferV_AN_PLZ, 0, 7)
        Me.TableLayoutPanel13.Controls.Add(Me.Label17, 0, 8)
        Me.TableLayoutPanel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel13.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel13.Name = "TableLayoutPanel13"
        Me.TableLayoutPanel13.RowCount = 10
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel13.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel13.Size = New System.Drawing.Size(429, 295)
        Me.TableLayoutPanel13.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(423, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Name:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBox_TransferV_AN_Name
        '
        Me.TBox_TransferV_AN_Name.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_TransferV_AN_Name.Location = New System.Drawing.Point(3, 33)
        Me.TBox_TransferV_AN_Name.Name = "TBox_TransferV_AN_Name"
        Me.TBox_TransferV_AN_Name.Size = New System.Drawing.Size(423, 20)
        Me.TBox_TransferV_AN_Name.TabIndex = 8
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 66)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(423, 13)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Strasse:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBox_TransferV_AN_Strasse
        '
        Me.TBox_TransferV_AN_Strasse.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_TransferV_AN_Strasse.Location = New System.Drawing.Point(3, 91)
        Me.TBox_TransferV_AN_Strasse.Name = "TBox_TransferV_AN_Strasse"
        Me.TBox_TransferV_AN_Strasse.Size = New System.Drawing.Size(423, 20)
        Me.TBox_TransferV_AN_Strasse.TabIndex = 10
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 124)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(423, 13)
        Me.Label15.TabIndex = 11
        Me.Label15.Text = "Ort:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBox_TransferV_AN_Ort
        '
        Me.TBox_TransferV_AN_Ort.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_TransferV_AN_Ort.Location = New System.Drawing.Point(3, 149)
        Me.TBox_TransferV_AN_Ort.Name = "TBox_TransferV_AN_Ort"
        Me.TBox_TransferV_AN_Ort.Size = New System.Drawing.Size(423, 20)
        Me.TBox_TransferV_AN_Ort.TabIndex = 12
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(3, 182)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(423, 13)
        Me.Label16.TabIndex = 13
        Me.Label16.Text = "Postleitzahl:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBox_TransferV_AN_PLZ
        '
        Me.TBox_TransferV_AN_PLZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_TransferV_AN_PLZ.Location = New System.Drawing.Point(3, 207)
        Me.TBox_TransferV_AN_PLZ.Name = "TBox_TransferV_AN_PLZ"
        Me.TBox_TransferV_AN_PLZ.Size = New System.Drawing.Size(423, 20)
        Me.TBox_TransferV_AN_PLZ.TabIndex = 14
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(3, 240)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(423, 13)
        Me.Label17.TabIndex = 15
        Me.Label17.Text = "Organisationseinheit:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBox_TransferV_AN_OrgEinheit
        '
        Me.TBox_TransferV_AN_OrgEinheit.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_TransferV_AN_OrgEinheit.Location = New System.Drawing.Point(3, 268)
        Me.TBox_TransferV_AN_OrgEinheit.Name = "TBox_TransferV_AN_OrgEinheit"
        Me.TBox_TransferV_AN_OrgEinheit.Size = New System.Drawing.Size(423, 20)
        Me.TBox_TransferV_AN_OrgEinheit.TabIndex = 16
        '
        'CtrlSceyeLicense1
        '
        Me.CtrlSceyeLicense1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlSceyeLicense1.Location = New System.Drawing.Point(3, 16)
        Me.CtrlSceyeLicense1.Name = "CtrlSceyeLicense1"
        Me.CtrlSceyeLicense1.Size = New System.Drawing.Size(581, 658)
        Me.CtrlSceyeLicense1.TabIndex = 0
        '
        'CtrlMultiSelection1
        '
        Me.CtrlMultiSelection1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlMultiSelection1.Location = New System.Drawing.Point(3, 3)
        Me.CtrlMultiSelection1.Name = "CtrlMultiSelection1"
        Me.CtrlMultiSelection1.Size = New System.Drawing.Size(448, 122)
        Me.CtrlMultiSelection1.TabIndex = 2
        '
        'CtrlCompressionSetting3
        '
        Me.CtrlCompressionSetting3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlCompressionSetting3.Location = New System.Drawing.Point(3, 407)
        Me.CtrlCompressionSetting3.Name = "CtrlCompressionSetting3"
        Me.CtrlCompressionSetting3.Size = New System.Drawing.Size(448, 122)
        Me.CtrlCompressionSetting3.TabIndex = 7
        '
        'CtrlMultiSelection2
        '
        Me.CtrlMultiSelection2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlMultiSelection2.Location = New System.Drawing.Point(457, 3)
        Me.CtrlMultiSelection2.Name = "CtrlMultiSelection2"
        Me.CtrlMultiSelection2.Size = New System.Drawing.Size(449, 122)
        Me.CtrlMultiSelection2.TabIndex = 3
        '
        'CtrlCompressionSetting2
        '
        Me.CtrlCompressionSetting2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlCompressionSetting2.Location = New System.Drawing.Point(457, 279)
        Me.CtrlCompressionSetting2.Name = "CtrlCompressionSetting2"
        Me.CtrlCompressionSetting2.Size = New System.Drawing.Size(449, 122)
        Me.CtrlCompressionSetting2.TabIndex = 6
        '
        'CtrlMultiSelection3
        '
        Me.CtrlMultiSelection3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlMultiSelection3.Location = New System.Drawing.Point(3, 131)
        Me.CtrlMultiSelection3.Name = "CtrlMultiSelection3"
        Me.CtrlMultiSelection3.Size = New System.Drawing.Size(448, 122)
        Me.CtrlMultiSelection3.TabIndex = 4
        '
        'CtrlCompressionSetting1
        '
        Me.CtrlCompressionSetting1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlCompressionSetting1.Location = New System.Drawing.Point(3, 279)
        Me.CtrlCompressionSetting1.Name = "CtrlCompressionSetting1"
        Me.CtrlCompressionSetting1.Size = New System.Drawing.Size(448, 122)
        Me.CtrlCompressionSetting1.TabIndex = 5
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TableLayoutPanel11.SetColumnSpan(Me.GroupBox3, 4)
        Me.GroupBox3.Controls.Add(Me.TableLayoutPanel14)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(3, 443)
        Me.GroupBox3.Name = "GroupBox3"
        Me.TableLayoutPanel11.SetRowSpan(Me.GroupBox3, 2)
        Me.GroupBox3.Size = New System.Drawing.Size(903, 154)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "sonstige Einstellungen:"
        '
        'TableLayoutPanel14
        '
        Me.TableLayoutPanel14.ColumnCount = 4
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel14.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel14.Controls.Add(Me.Label18, 0, 0)
        Me.TableLayoutPanel14.Controls.Add(Me.Label19, 0, 2)
        Me.TableLayoutPanel14.Controls.Add(Me.TBox_TransferV_UserName, 0, 1)
        Me.TableLayoutPanel14.Controls.Add(Me.TBox_TransferV_SystemName, 0, 3)
        Me.TableLayoutPanel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel14.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel14.Name = "TableLayoutPanel14"
        Me.TableLayoutPanel14.RowCount = 4
        Me.TableLayoutPanel14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel14.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel14.Size = New System.Drawing.Size(897, 135)
        Me.TableLayoutPanel14.TabIndex = 0
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(3, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(218, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Benutzer-Name:"
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 76)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(218, 13)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "System-Name:"
        '
        'TBox_TransferV_UserName
        '
        Me.TBox_TransferV_UserName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel14.SetColumnSpan(Me.TBox_TransferV_UserName, 2)
        Me.TBox_TransferV_UserName.Location = New System.Drawing.Point(3, 39)
        Me.TBox_TransferV_UserName.Name = "TBox_TransferV_UserName"
        Me.TBox_TransferV_UserName.Size = New System.Drawing.Size(442, 20)
        Me.TBox_TransferV_UserName.TabIndex = 2
        '
        'TBox_TransferV_SystemName
        '
        Me.TBox_TransferV_SystemName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel14.SetColumnSpan(Me.TBox_TransferV_SystemName, 2)
        Me.TBox_TransferV_SystemName.Location = New System.Drawing.Point(3, 107)
        Me.TBox_TransferV_SystemName.Name = "TBox_TransferV_SystemName"
        Me.TBox_TransferV_SystemName.Size = New System.Drawing.Size(442, 20)
        Me.TBox_TransferV_SystemName.TabIndex = 3
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(929, 771)
        Me.Controls.Add(Me.TableLayoutPanel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmOptions"
        Me.TabControl1.ResumeLayout(False)
        Me.TP_General.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox_GeneralSettings_Language.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.GroupBox_GeneralSettings_MailClient.ResumeLayout(False)
        Me.TP_Scan.ResumeLayout(False)
        Me.TLP_ScanSettings.ResumeLayout(False)
        Me.TLP_ScanSettings.PerformLayout()
        Me.TLP_ScanSettings_TimeScanInterval.ResumeLayout(False)
        Me.TLP_ScanSettings_TimeScanInterval.PerformLayout()
        CType(Me.ScanSettings_TBar_TimescanInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TLP_ScanSettings_AutoSnapshotDelay.ResumeLayout(False)
        Me.TLP_ScanSettings_AutoSnapshotDelay.PerformLayout()
        CType(Me.ScanSettings_TBar_AutoSnapshotDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TLP_ScanSettings_AutoExportDelay.ResumeLayout(False)
        Me.TLP_ScanSettings_AutoExportDelay.PerformLayout()
        CType(Me.ScanSettings_TBar_AutoExportDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TLP_ScanSettings_BrightnessBoost.ResumeLayout(False)
        Me.TLP_ScanSettings_BrightnessBoost.PerformLayout()
        CType(Me.ScanSettings_TBar_BrightnessBoost, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP_DocsPages.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.TP_Barcodes.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TP_AutiStaSettings.ResumeLayout(False)
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        CType(Me.TBar_AutistaTwainCapacity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.TableLayoutPanel10.PerformLayout()
        CType(Me.TBar_AutistaTwainSessionTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel11.ResumeLayout(False)
        Me.TableLayoutPanel11.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel12.ResumeLayout(False)
        Me.TableLayoutPanel12.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.TableLayoutPanel13.ResumeLayout(False)
        Me.TableLayoutPanel13.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.TableLayoutPanel14.ResumeLayout(False)
        Me.TableLayoutPanel14.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
