Partial Class Form1
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ImgList_Fav = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer_Snapshot = New System.Windows.Forms.Timer(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TLP_Sidebar = New System.Windows.Forms.TableLayoutPanel()
        Me.LV_Favourites = New System.Windows.Forms.ListView()
        Me.ContextMenuStrip_LV_Favourites = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CtxMenu_Fav_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CtxMenu_Fav_Open = New System.Windows.Forms.ToolStripMenuItem()
        Me.CtxMenu_Fav_OpenInExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Ctx_Menu_Fav_New = New System.Windows.Forms.ToolStripMenuItem()
        Me.Ctx_Menu_Fav_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.LV_Print_and_Email = New System.Windows.Forms.ListView()
        Me.TLP_FavButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.Button_AddFav = New System.Windows.Forms.Button()
        Me.Button_DeleteFav = New System.Windows.Forms.Button()
        Me.Button_EditFav = New System.Windows.Forms.Button()
        Me.TLP_Main = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button_Twain_Barcode = New AutoScanRibbonButton()
        Me.Button_Twain_Transfer = New AutoScanRibbonButton()
        Me.Button_Twain_Print = New AutoScanRibbonButton()
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAutistaTwainTransferCapacity = New System.Windows.Forms.Label()
        Me.ScColoredProgressBar1 = New SCColoredProgressBar40.SCColoredProgressBar()
        Me.lblAutistaSessionTime = New System.Windows.Forms.Label()
        Me.lblAutistaSessionTimeRemainingSeconds = New System.Windows.Forms.Label()
        Me.Panel_Multidok_And_ThumbPreview = New System.Windows.Forms.Panel()
        Me.PBox_ThumbPreview = New System.Windows.Forms.PictureBox()
        Me.Panel_Multidok = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.TLP_LogoAndVersion = New System.Windows.Forms.TableLayoutPanel()
        Me.PBox_TwainLogo = New System.Windows.Forms.PictureBox()
        Me.Label_Version = New System.Windows.Forms.Label()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GBox_Brightness = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.RB_Bright_4 = New System.Windows.Forms.RadioButton()
        Me.RB_Bright_3 = New System.Windows.Forms.RadioButton()
        Me.RB_Bright_2 = New System.Windows.Forms.RadioButton()
        Me.RB_Bright_1 = New System.Windows.Forms.RadioButton()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.GBox_ColorCalibrationCorrection = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.RB_CCC_0 = New System.Windows.Forms.RadioButton()
        Me.RB_CCC_1 = New System.Windows.Forms.RadioButton()
        Me.RB_CCC_2 = New System.Windows.Forms.RadioButton()
        Me.TLP_Preview_and_ScanButton = New System.Windows.Forms.TableLayoutPanel()
        Me.TLP_Scan_Buttons = New System.Windows.Forms.TableLayoutPanel()
        Me.Btn_ScannerOrientation = New System.Windows.Forms.Button()
        Me.Btn_OptimizeBG = New System.Windows.Forms.Button()
        Me.Btn_ManualWhiteBalance = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Btn_Scan = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel_Cam = New System.Windows.Forms.Panel()
        Me.CamControl1 = New AxSC_MVCAM1Lib.AxSC_MVCam1()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Label_LicRefWarning = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MyAutoscanRibbon1 = New TorriMex.MyAutoscanRibbon()
        Me.Btn_Form_Help = New System.Windows.Forms.Button()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.ImgList_Form = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TLP_Sidebar.SuspendLayout()
        Me.ContextMenuStrip_LV_Favourites.SuspendLayout()
        Me.TLP_FavButtons.SuspendLayout()
        Me.TLP_Main.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        Me.Panel_Multidok_And_ThumbPreview.SuspendLayout()
        CType(Me.PBox_ThumbPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel8.SuspendLayout()
        Me.TLP_LogoAndVersion.SuspendLayout()
        CType(Me.PBox_TwainLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GBox_Brightness.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GBox_ColorCalibrationCorrection.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.TLP_Preview_and_ScanButton.SuspendLayout()
        Me.TLP_Scan_Buttons.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel_Cam.SuspendLayout()
        CType(Me.CamControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImgList_Fav
        '
        Me.ImgList_Fav.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgList_Fav.ImageSize = New System.Drawing.Size(48, 48)
        Me.ImgList_Fav.TransparentColor = System.Drawing.Color.Transparent
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel3, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 830)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1284, 22)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(70, 17)
        Me.ToolStripStatusLabel1.Text = "PDF-Export:"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(47, 17)
        Me.ToolStripStatusLabel2.Text = "Seite(n)"
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(865, 17)
        Me.ToolStripStatusLabel4.Spring = True
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(35, 17)
        Me.ToolStripStatusLabel3.Text = "mehr"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(250, 16)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 160)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel8)
        Me.SplitContainer1.Size = New System.Drawing.Size(1287, 696)
        Me.SplitContainer1.SplitterDistance = 917
        Me.SplitContainer1.TabIndex = 5
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TLP_Sidebar)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.TLP_Main)
        Me.SplitContainer2.Size = New System.Drawing.Size(917, 696)
        Me.SplitContainer2.SplitterDistance = 125
        Me.SplitContainer2.TabIndex = 1
        '
        'TLP_Sidebar
        '
        Me.TLP_Sidebar.ColumnCount = 1
        Me.TLP_Sidebar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Sidebar.Controls.Add(Me.LV_Favourites, 0, 1)
        Me.TLP_Sidebar.Controls.Add(Me.LV_Print_and_Email, 0, 0)
        Me.TLP_Sidebar.Controls.Add(Me.TLP_FavButtons, 0, 2)
        Me.TLP_Sidebar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Sidebar.Location = New System.Drawing.Point(0, 0)
        Me.TLP_Sidebar.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP_Sidebar.Name = "TLP_Sidebar"
        Me.TLP_Sidebar.RowCount = 3
        Me.TLP_Sidebar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 290.0!))
        Me.TLP_Sidebar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Sidebar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36.0!))
        Me.TLP_Sidebar.Size = New System.Drawing.Size(125, 696)
        Me.TLP_Sidebar.TabIndex = 5
        '
        'LV_Favourites
        '
        Me.LV_Favourites.AllowDrop = True
        Me.LV_Favourites.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.LV_Favourites.ContextMenuStrip = Me.ContextMenuStrip_LV_Favourites
        Me.LV_Favourites.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Favourites.GridLines = True
        Me.LV_Favourites.HideSelection = False
        Me.LV_Favourites.LargeImageList = Me.ImgList_Fav
        Me.LV_Favourites.Location = New System.Drawing.Point(0, 295)
        Me.LV_Favourites.Margin = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.LV_Favourites.Name = "LV_Favourites"
        Me.LV_Favourites.Size = New System.Drawing.Size(125, 360)
        Me.LV_Favourites.SmallImageList = Me.ImgList_Fav
        Me.LV_Favourites.TabIndex = 4
        Me.LV_Favourites.UseCompatibleStateImageBehavior = False
        '
        'ContextMenuStrip_LV_Favourites
        '
        Me.ContextMenuStrip_LV_Favourites.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CtxMenu_Fav_Edit, Me.ToolStripSeparator1, Me.CtxMenu_Fav_Open, Me.CtxMenu_Fav_OpenInExplorer, Me.ToolStripSeparator2, Me.Ctx_Menu_Fav_New, Me.Ctx_Menu_Fav_Delete})
        Me.ContextMenuStrip_LV_Favourites.Name = "ContextMenuStrip_LV_Favourites"
        Me.ContextMenuStrip_LV_Favourites.Size = New System.Drawing.Size(182, 126)
        '
        'CtxMenu_Fav_Edit
        '
        Me.CtxMenu_Fav_Edit.Name = "CtxMenu_Fav_Edit"
        Me.CtxMenu_Fav_Edit.Size = New System.Drawing.Size(181, 22)
        Me.CtxMenu_Fav_Edit.Text = "ToolStripMenuItem1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(178, 6)
        '
        'CtxMenu_Fav_Open
        '
        Me.CtxMenu_Fav_Open.Name = "CtxMenu_Fav_Open"
        Me.CtxMenu_Fav_Open.Size = New System.Drawing.Size(181, 22)
        Me.CtxMenu_Fav_Open.Text = "ToolStripMenuItem3"
        '
        'CtxMenu_Fav_OpenInExplorer
        '
        Me.CtxMenu_Fav_OpenInExplorer.Name = "CtxMenu_Fav_OpenInExplorer"
        Me.CtxMenu_Fav_OpenInExplorer.Size = New System.Drawing.Size(181, 22)
        Me.CtxMenu_Fav_OpenInExplorer.Text = "ToolStripMenuItem4"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(178, 6)
        '
        'Ctx_Menu_Fav_New
        '
        Me.Ctx_Menu_Fav_New.Name = "Ctx_Menu_Fav_New"
        Me.Ctx_Menu_Fav_New.Size = New System.Drawing.Size(181, 22)
        Me.Ctx_Menu_Fav_New.Text = "ToolStripMenuItem1"
        '
        'Ctx_Menu_Fav_Delete
        '
        Me.Ctx_Menu_Fav_Delete.Name = "Ctx_Menu_Fav_Delete"
        Me.Ctx_Menu_Fav_Delete.Size = New System.Drawing.Size(181, 22)
        Me.Ctx_Menu_Fav_Delete.Text = "ToolStripMenuItem2"
        '
        'LV_Print_and_Email
        '
        Me.LV_Print_and_Email.BackColor = System.Drawing.Color.Silver
        Me.LV_Print_and_Email.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Print_and_Email.HideSelection = False
        Me.LV_Print_and_Email.LargeImageList = Me.ImgList_Fav
        Me.LV_Print_and_Email.Location = New System.Drawing.Point(0, 0)
        Me.LV_Print_and_Email.Margin = New System.Windows.Forms.Padding(0)
        Me.LV_Print_and_Email.MultiSelect = False
        Me.LV_Print_and_Email.Name = "LV_Print_and_Email"
        Me.LV_Print_and_Email.Scrollable = False
        Me.LV_Print_and_Email.Size = New System.Drawing.Size(125, 290)
        Me.LV_Print_and_Email.SmallImageList = Me.ImgList_Fav
        Me.LV_Print_and_Email.TabIndex = 5
        Me.LV_Print_and_Email.UseCompatibleStateImageBehavior = False
        '
        'TLP_FavButtons
        '
        Me.TLP_FavButtons.ColumnCount = 3
        Me.TLP_FavButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TLP_FavButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TLP_FavButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TLP_FavButtons.Controls.Add(Me.Button_AddFav, 0, 0)
        Me.TLP_FavButtons.Controls.Add(Me.Button_DeleteFav, 1, 0)
        Me.TLP_FavButtons.Controls.Add(Me.Button_EditFav, 2, 0)
        Me.TLP_FavButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_FavButtons.Location = New System.Drawing.Point(0, 660)
        Me.TLP_FavButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP_FavButtons.Name = "TLP_FavButtons"
        Me.TLP_FavButtons.RowCount = 1
        Me.TLP_FavButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_FavButtons.Size = New System.Drawing.Size(125, 36)
        Me.TLP_FavButtons.TabIndex = 6
        '
        'Button_AddFav
        '
        Me.Button_AddFav.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_AddFav.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_AddFav.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_AddFav.Location = New System.Drawing.Point(2, 2)
        Me.Button_AddFav.Margin = New System.Windows.Forms.Padding(2)
        Me.Button_AddFav.Name = "Button_AddFav"
        Me.Button_AddFav.Size = New System.Drawing.Size(37, 32)
        Me.Button_AddFav.TabIndex = 0
        Me.Button_AddFav.Text = "+"
        Me.Button_AddFav.UseVisualStyleBackColor = True
        '
        'Button_DeleteFav
        '
        Me.Button_DeleteFav.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_DeleteFav.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_DeleteFav.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_DeleteFav.Location = New System.Drawing.Point(43, 2)
        Me.Button_DeleteFav.Margin = New System.Windows.Forms.Padding(2)
        Me.Button_DeleteFav.Name = "Button_DeleteFav"
        Me.Button_DeleteFav.Size = New System.Drawing.Size(37, 32)
        Me.Button_DeleteFav.TabIndex = 1
        Me.Button_DeleteFav.Text = "-"
        Me.Button_DeleteFav.UseVisualStyleBackColor = True
        '
        'Button_EditFav
        '
        Me.Button_EditFav.BackgroundImage = My.Resources.Resources.Config
        Me.Button_EditFav.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button_EditFav.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_EditFav.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_EditFav.Location = New System.Drawing.Point(84, 2)
        Me.Button_EditFav.Margin = New System.Windows.Forms.Padding(2)
        Me.Button_EditFav.Name = "Button_EditFav"
        Me.Button_EditFav.Size = New System.Drawing.Size(39, 32)
        Me.Button_EditFav.TabIndex = 2
        Me.Button_EditFav.UseVisualStyleBackColor = True
        '
        'TLP_Main
        '
        Me.TLP_Main.ColumnCount = 2
        Me.TLP_Main.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 146.0!))
        Me.TLP_Main.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Main.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TLP_Main.Controls.Add(Me.Panel_Multidok_And_ThumbPreview, 1, 0)
        Me.TLP_Main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Main.Location = New System.Drawing.Point(0, 0)
        Me.TLP_Main.Name = "TLP_Main"
        Me.TLP_Main.RowCount = 1
        Me.TLP_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Main.Size = New System.Drawing.Size(788, 696)
        Me.TLP_Main.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Button_Twain_Barcode, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Button_Twain_Transfer, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Button_Twain_Print, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel9, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblAutistaSessionTime, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.lblAutistaSessionTimeRemainingSeconds, 0, 7)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 8
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(140, 690)
        Me.TableLayoutPanel2.TabIndex = 6
        '
        'Button_Twain_Barcode
        '
        Me.Button_Twain_Barcode.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button_Twain_Barcode.BackColor = System.Drawing.Color.Gray
        Me.Button_Twain_Barcode.ButtonDisabled = False
        Me.Button_Twain_Barcode.ButtonImage = CType(resources.GetObject("Button_Twain_Barcode.ButtonImage"), System.Drawing.Bitmap)
        Me.Button_Twain_Barcode.ButtonText = ""
        Me.Button_Twain_Barcode.ButtonToggleColor = System.Drawing.Color.SlateBlue
        Me.Button_Twain_Barcode.ButtonTooltip = ""
        Me.Button_Twain_Barcode.DefaultColor = System.Drawing.Color.Gray
        Me.Button_Twain_Barcode.HoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.Button_Twain_Barcode.Location = New System.Drawing.Point(30, 212)
        Me.Button_Twain_Barcode.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Twain_Barcode.MouseDownColor = System.Drawing.Color.Silver
        Me.Button_Twain_Barcode.Name = "Button_Twain_Barcode"
        Me.Button_Twain_Barcode.Size = New System.Drawing.Size(80, 80)
        Me.Button_Twain_Barcode.TabIndex = 0
        Me.Button_Twain_Barcode.ToggleButton = False
        '
        'Button_Twain_Transfer
        '
        Me.Button_Twain_Transfer.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button_Twain_Transfer.BackColor = System.Drawing.Color.Gray
        Me.Button_Twain_Transfer.ButtonDisabled = False
        Me.Button_Twain_Transfer.ButtonImage = CType(resources.GetObject("Button_Twain_Transfer.ButtonImage"), System.Drawing.Bitmap)
        Me.Button_Twain_Transfer.ButtonText = ""
        Me.Button_Twain_Transfer.ButtonToggleColor = System.Drawing.Color.SlateBlue
        Me.Button_Twain_Transfer.ButtonTooltip = ""
        Me.Button_Twain_Transfer.DefaultColor = System.Drawing.Color.Gray
        Me.Button_Twain_Transfer.HoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.Button_Twain_Transfer.Location = New System.Drawing.Point(30, 21)
        Me.Button_Twain_Transfer.Margin = New System.Windows.Forms.Padding(0, 12, 0, 0)
        Me.Button_Twain_Transfer.MouseDownColor = System.Drawing.Color.Silver
        Me.Button_Twain_Transfer.Name = "Button_Twain_Transfer"
        Me.Button_Twain_Transfer.Size = New System.Drawing.Size(80, 80)
        Me.Button_Twain_Transfer.TabIndex = 1
        Me.Button_Twain_Transfer.ToggleButton = False
        '
        'Button_Twain_Print
        '
        Me.Button_Twain_Print.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button_Twain_Print.BackColor = System.Drawing.Color.Gray
        Me.Button_Twain_Print.ButtonDisabled = False
        Me.Button_Twain_Print.ButtonImage = CType(resources.GetObject("Button_Twain_Print.ButtonImage"), System.Drawing.Bitmap)
        Me.Button_Twain_Print.ButtonText = ""
        Me.Button_Twain_Print.ButtonToggleColor = System.Drawing.Color.SlateBlue
        Me.Button_Twain_Print.ButtonTooltip = ""
        Me.Button_Twain_Print.DefaultColor = System.Drawing.Color.Gray
        Me.Button_Twain_Print.HoverColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.Button_Twain_Print.Location = New System.Drawing.Point(30, 356)
        Me.Button_Twain_Print.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_Twain_Print.MouseDownColor = System.Drawing.Color.Silver
        Me.Button_Twain_Print.Name = "Button_Twain_Print"
        Me.Button_Twain_Print.Size = New System.Drawing.Size(80, 80)
        Me.Button_Twain_Print.TabIndex = 2
        Me.Button_Twain_Print.ToggleButton = False
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.ColumnCount = 1
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel9.Controls.Add(Me.lblAutistaTwainTransferCapacity, 0, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.ScColoredProgressBar1, 0, 0)
        Me.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(0, 113)
        Me.TableLayoutPanel9.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 2
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(140, 74)
        Me.TableLayoutPanel9.TabIndex = 4
        '
        'lblAutistaTwainTransferCapacity
        '
        Me.lblAutistaTwainTransferCapacity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAutistaTwainTransferCapacity.Location = New System.Drawing.Point(3, 22)
        Me.lblAutistaTwainTransferCapacity.Name = "lblAutistaTwainTransferCapacity"
        Me.lblAutistaTwainTransferCapacity.Size = New System.Drawing.Size(134, 52)
        Me.lblAutistaTwainTransferCapacity.TabIndex = 4
        Me.lblAutistaTwainTransferCapacity.Text = "Puffer-Auslastung"
        Me.lblAutistaTwainTransferCapacity.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ScColoredProgressBar1
        '
        Me.ScColoredProgressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ScColoredProgressBar1.BackgroundImage = CType(resources.GetObject("ScColoredProgressBar1.BackgroundImage"), System.Drawing.Image)
        Me.ScColoredProgressBar1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ScColoredProgressBar1.Location = New System.Drawing.Point(10, 3)
        Me.ScColoredProgressBar1.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.ScColoredProgressBar1.Maximum = 100
        Me.ScColoredProgressBar1.Minimum = 0
        Me.ScColoredProgressBar1.Name = "ScColoredProgressBar1"
        Me.ScColoredProgressBar1.OrientationVertical = False
        Me.ScColoredProgressBar1.Size = New System.Drawing.Size(120, 16)
        Me.ScColoredProgressBar1.TabIndex = 3
        Me.ScColoredProgressBar1.Value = 0
        Me.ScColoredProgressBar1.Value1 = 0
        Me.ScColoredProgressBar1.Value2 = 0
        '
        'lblAutistaSessionTime
        '
        Me.lblAutistaSessionTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAutistaSessionTime.Location = New System.Drawing.Point(3, 628)
        Me.lblAutistaSessionTime.Name = "lblAutistaSessionTime"
        Me.lblAutistaSessionTime.Size = New System.Drawing.Size(134, 31)
        Me.lblAutistaSessionTime.TabIndex = 5
        Me.lblAutistaSessionTime.Text = "verbleibende Sitzungszeit"
        Me.lblAutistaSessionTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAutistaSessionTimeRemainingSeconds
        '
        Me.lblAutistaSessionTimeRemainingSeconds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAutistaSessionTimeRemainingSeconds.Location = New System.Drawing.Point(6, 659)
        Me.lblAutistaSessionTimeRemainingSeconds.Margin = New System.Windows.Forms.Padding(6, 0, 6, 15)
        Me.lblAutistaSessionTimeRemainingSeconds.Name = "lblAutistaSessionTimeRemainingSeconds"
        Me.lblAutistaSessionTimeRemainingSeconds.Size = New System.Drawing.Size(128, 16)
        Me.lblAutistaSessionTimeRemainingSeconds.TabIndex = 6
        Me.lblAutistaSessionTimeRemainingSeconds.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel_Multidok_And_ThumbPreview
        '
        Me.Panel_Multidok_And_ThumbPreview.Controls.Add(Me.PBox_ThumbPreview)
        Me.Panel_Multidok_And_ThumbPreview.Controls.Add(Me.Panel_Multidok)
        Me.Panel_Multidok_And_ThumbPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Multidok_And_ThumbPreview.Location = New System.Drawing.Point(146, 0)
        Me.Panel_Multidok_And_ThumbPreview.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_Multidok_And_ThumbPreview.Name = "Panel_Multidok_And_ThumbPreview"
        Me.Panel_Multidok_And_ThumbPreview.Size = New System.Drawing.Size(642, 696)
        Me.Panel_Multidok_And_ThumbPreview.TabIndex = 7
        '
        'PBox_ThumbPreview
        '
        Me.PBox_ThumbPreview.BackColor = System.Drawing.Color.White
        Me.PBox_ThumbPreview.Location = New System.Drawing.Point(245, 95)
        Me.PBox_ThumbPreview.Name = "PBox_ThumbPreview"
        Me.PBox_ThumbPreview.Size = New System.Drawing.Size(172, 220)
        Me.PBox_ThumbPreview.TabIndex = 4
        Me.PBox_ThumbPreview.TabStop = False
        Me.PBox_ThumbPreview.Visible = False
        '
        'Panel_Multidok
        '
        Me.Panel_Multidok.AutoScroll = True
        Me.Panel_Multidok.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Multidok.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Multidok.Name = "Panel_Multidok"
        Me.Panel_Multidok.Size = New System.Drawing.Size(642, 696)
        Me.Panel_Multidok.TabIndex = 3
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.ColumnCount = 1
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.TLP_LogoAndVersion, 0, 4)
        Me.TableLayoutPanel8.Controls.Add(Me.TableLayoutPanel4, 0, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.TLP_Preview_and_ScanButton, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.TableLayoutPanel3, 0, 3)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 5
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 420.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(366, 696)
        Me.TableLayoutPanel8.TabIndex = 23
        '
        'TLP_LogoAndVersion
        '
        Me.TLP_LogoAndVersion.ColumnCount = 2
        Me.TLP_LogoAndVersion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_LogoAndVersion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP_LogoAndVersion.Controls.Add(Me.PBox_TwainLogo, 0, 0)
        Me.TLP_LogoAndVersion.Controls.Add(Me.Label_Version, 1, 0)
        Me.TLP_LogoAndVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_LogoAndVersion.Location = New System.Drawing.Point(3, 669)
        Me.TLP_LogoAndVersion.Name = "TLP_LogoAndVersion"
        Me.TLP_LogoAndVersion.RowCount = 1
        Me.TLP_LogoAndVersion.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_LogoAndVersion.Size = New System.Drawing.Size(360, 24)
        Me.TLP_LogoAndVersion.TabIndex = 22
        '
        'PBox_TwainLogo
        '
        Me.PBox_TwainLogo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PBox_TwainLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBox_TwainLogo.Location = New System.Drawing.Point(0, 0)
        Me.PBox_TwainLogo.Margin = New System.Windows.Forms.Padding(0)
        Me.PBox_TwainLogo.Name = "PBox_TwainLogo"
        Me.PBox_TwainLogo.Size = New System.Drawing.Size(180, 24)
        Me.PBox_TwainLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBox_TwainLogo.TabIndex = 21
        Me.PBox_TwainLogo.TabStop = False
        '
        'Label_Version
        '
        Me.Label_Version.AutoSize = True
        Me.Label_Version.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Version.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Version.ForeColor = System.Drawing.Color.DarkGray
        Me.Label_Version.Location = New System.Drawing.Point(183, 0)
        Me.Label_Version.Name = "Label_Version"
        Me.Label_Version.Size = New System.Drawing.Size(174, 24)
        Me.Label_Version.TabIndex = 22
        Me.Label_Version.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 4
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Panel3, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Panel4, 0, 3)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 420)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 4
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(363, 120)
        Me.TableLayoutPanel4.TabIndex = 20
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.LightGray
        Me.TableLayoutPanel4.SetColumnSpan(Me.Panel3, 4)
        Me.Panel3.Controls.Add(Me.GBox_Brightness)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 5)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(363, 55)
        Me.Panel3.TabIndex = 4
        '
        'GBox_Brightness
        '
        Me.GBox_Brightness.Controls.Add(Me.TableLayoutPanel6)
        Me.GBox_Brightness.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GBox_Brightness.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBox_Brightness.Location = New System.Drawing.Point(0, 0)
        Me.GBox_Brightness.Name = "GBox_Brightness"
        Me.GBox_Brightness.Size = New System.Drawing.Size(363, 55)
        Me.GBox_Brightness.TabIndex = 0
        Me.GBox_Brightness.TabStop = False
        Me.GBox_Brightness.Text = "Helligkeit"
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 4
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.RB_Bright_4, 3, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.RB_Bright_3, 2, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.RB_Bright_2, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.RB_Bright_1, 0, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(3, 18)
        Me.TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(357, 34)
        Me.TableLayoutPanel6.TabIndex = 0
        '
        'RB_Bright_4
        '
        Me.RB_Bright_4.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RB_Bright_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RB_Bright_4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_Bright_4.Location = New System.Drawing.Point(267, 0)
        Me.RB_Bright_4.Margin = New System.Windows.Forms.Padding(0)
        Me.RB_Bright_4.Name = "RB_Bright_4"
        Me.RB_Bright_4.Size = New System.Drawing.Size(90, 34)
        Me.RB_Bright_4.TabIndex = 3
        Me.RB_Bright_4.Text = "hell"
        Me.RB_Bright_4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Bright_4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.RB_Bright_4.UseVisualStyleBackColor = True
        Me.RB_Bright_4.Visible = False
        '
        'RB_Bright_3
        '
        Me.RB_Bright_3.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RB_Bright_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RB_Bright_3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_Bright_3.Location = New System.Drawing.Point(178, 0)
        Me.RB_Bright_3.Margin = New System.Windows.Forms.Padding(0)
        Me.RB_Bright_3.Name = "RB_Bright_3"
        Me.RB_Bright_3.Size = New System.Drawing.Size(89, 34)
        Me.RB_Bright_3.TabIndex = 2
        Me.RB_Bright_3.Text = "heller"
        Me.RB_Bright_3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Bright_3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.RB_Bright_3.UseVisualStyleBackColor = True
        Me.RB_Bright_3.Visible = False
        '
        'RB_Bright_2
        '
        Me.RB_Bright_2.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RB_Bright_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RB_Bright_2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_Bright_2.Location = New System.Drawing.Point(89, 0)
        Me.RB_Bright_2.Margin = New System.Windows.Forms.Padding(0)
        Me.RB_Bright_2.Name = "RB_Bright_2"
        Me.RB_Bright_2.Size = New System.Drawing.Size(89, 34)
        Me.RB_Bright_2.TabIndex = 1
        Me.RB_Bright_2.Text = "normal"
        Me.RB_Bright_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Bright_2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.RB_Bright_2.UseVisualStyleBackColor = True
        Me.RB_Bright_2.Visible = False
        '
        'RB_Bright_1
        '
        Me.RB_Bright_1.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RB_Bright_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RB_Bright_1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_Bright_1.Location = New System.Drawing.Point(0, 0)
        Me.RB_Bright_1.Margin = New System.Windows.Forms.Padding(0)
        Me.RB_Bright_1.Name = "RB_Bright_1"
        Me.RB_Bright_1.Size = New System.Drawing.Size(89, 34)
        Me.RB_Bright_1.TabIndex = 0
        Me.RB_Bright_1.Text = "dunkel"
        Me.RB_Bright_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Bright_1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.RB_Bright_1.UseVisualStyleBackColor = True
        Me.RB_Bright_1.Visible = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TableLayoutPanel4.SetColumnSpan(Me.Panel4, 4)
        Me.Panel4.Controls.Add(Me.GBox_ColorCalibrationCorrection)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 65)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(363, 55)
        Me.Panel4.TabIndex = 5
        '
        'GBox_ColorCalibrationCorrection
        '
        Me.GBox_ColorCalibrationCorrection.Controls.Add(Me.TableLayoutPanel7)
        Me.GBox_ColorCalibrationCorrection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GBox_ColorCalibrationCorrection.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GBox_ColorCalibrationCorrection.Location = New System.Drawing.Point(0, 0)
        Me.GBox_ColorCalibrationCorrection.Name = "GBox_ColorCalibrationCorrection"
        Me.GBox_ColorCalibrationCorrection.Size = New System.Drawing.Size(363, 55)
        Me.GBox_ColorCalibrationCorrection.TabIndex = 0
        Me.GBox_ColorCalibrationCorrection.TabStop = False
        Me.GBox_ColorCalibrationCorrection.Text = "Farb-Scankalibrierung"
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 4
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.RB_CCC_0, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.RB_CCC_1, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.RB_CCC_2, 2, 0)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(3, 18)
        Me.TableLayoutPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 1
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(357, 34)
        Me.TableLayoutPanel7.TabIndex = 0
        '
        'RB_CCC_0
        '
        Me.RB_CCC_0.AutoSize = True
        Me.RB_CCC_0.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RB_CCC_0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RB_CCC_0.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_CCC_0.Location = New System.Drawing.Point(3, 3)
        Me.RB_CCC_0.Name = "RB_CCC_0"
        Me.RB_CCC_0.Size = New System.Drawing.Size(83, 28)
        Me.RB_CCC_0.TabIndex = 0
        Me.RB_CCC_0.TabStop = True
        Me.RB_CCC_0.Text = "NEUTRAL" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(standard)"
        Me.RB_CCC_0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_CCC_0.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.RB_CCC_0.UseVisualStyleBackColor = True
        '
        'RB_CCC_1
        '
        Me.RB_CCC_1.AutoSize = True
        Me.RB_CCC_1.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RB_CCC_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RB_CCC_1.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_CCC_1.Location = New System.Drawing.Point(92, 3)
        Me.RB_CCC_1.Name = "RB_CCC_1"
        Me.RB_CCC_1.Size = New System.Drawing.Size(83, 28)
        Me.RB_CCC_1.TabIndex = 3
        Me.RB_CCC_1.TabStop = True
        Me.RB_CCC_1.Text = "KONTRAST"
        Me.RB_CCC_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_CCC_1.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.RB_CCC_1.UseVisualStyleBackColor = True
        '
        'RB_CCC_2
        '
        Me.RB_CCC_2.AutoSize = True
        Me.RB_CCC_2.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RB_CCC_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RB_CCC_2.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_CCC_2.Location = New System.Drawing.Point(181, 3)
        Me.RB_CCC_2.Name = "RB_CCC_2"
        Me.RB_CCC_2.Size = New System.Drawing.Size(83, 28)
        Me.RB_CCC_2.TabIndex = 2
        Me.RB_CCC_2.TabStop = True
        Me.RB_CCC_2.Text = "STRAHLEND"
        Me.RB_CCC_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_CCC_2.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.RB_CCC_2.UseVisualStyleBackColor = True
        '
        'TLP_Preview_and_ScanButton
        '
        Me.TLP_Preview_and_ScanButton.ColumnCount = 2
        Me.TLP_Preview_and_ScanButton.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.TLP_Preview_and_ScanButton.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Preview_and_ScanButton.Controls.Add(Me.TLP_Scan_Buttons, 1, 1)
        Me.TLP_Preview_and_ScanButton.Controls.Add(Me.Panel_Cam, 1, 0)
        Me.TLP_Preview_and_ScanButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Preview_and_ScanButton.Location = New System.Drawing.Point(0, 0)
        Me.TLP_Preview_and_ScanButton.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP_Preview_and_ScanButton.Name = "TLP_Preview_and_ScanButton"
        Me.TLP_Preview_and_ScanButton.RowCount = 2
        Me.TLP_Preview_and_ScanButton.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 420.0!))
        Me.TLP_Preview_and_ScanButton.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TLP_Preview_and_ScanButton.Size = New System.Drawing.Size(366, 420)
        Me.TLP_Preview_and_ScanButton.TabIndex = 19
        '
        'TLP_Scan_Buttons
        '
        Me.TLP_Scan_Buttons.ColumnCount = 5
        Me.TLP_Scan_Buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.TLP_Scan_Buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Scan_Buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_Scan_Buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 74.0!))
        Me.TLP_Scan_Buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.TLP_Scan_Buttons.Controls.Add(Me.Btn_ScannerOrientation, 0, 0)
        Me.TLP_Scan_Buttons.Controls.Add(Me.Btn_OptimizeBG, 1, 0)
        Me.TLP_Scan_Buttons.Controls.Add(Me.Btn_ManualWhiteBalance, 2, 0)
        Me.TLP_Scan_Buttons.Controls.Add(Me.Panel2, 4, 0)
        Me.TLP_Scan_Buttons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_Scan_Buttons.Location = New System.Drawing.Point(0, 420)
        Me.TLP_Scan_Buttons.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP_Scan_Buttons.Name = "TLP_Scan_Buttons"
        Me.TLP_Scan_Buttons.RowCount = 1
        Me.TLP_Scan_Buttons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_Scan_Buttons.Size = New System.Drawing.Size(366, 40)
        Me.TLP_Scan_Buttons.TabIndex = 19
        '
        'Btn_ScannerOrientation
        '
        Me.Btn_ScannerOrientation.BackgroundImage = My.Resources.Resources.A3_landscape_32
        Me.Btn_ScannerOrientation.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Btn_ScannerOrientation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn_ScannerOrientation.Location = New System.Drawing.Point(0, 0)
        Me.Btn_ScannerOrientation.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_ScannerOrientation.Name = "Btn_ScannerOrientation"
        Me.Btn_ScannerOrientation.Size = New System.Drawing.Size(1, 40)
        Me.Btn_ScannerOrientation.TabIndex = 21
        Me.Btn_ScannerOrientation.UseVisualStyleBackColor = True
        '
        'Btn_OptimizeBG
        '
        Me.Btn_OptimizeBG.BackgroundImage = My.Resources.Resources.OptimizeWhiteIcon2
        Me.Btn_OptimizeBG.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_OptimizeBG.Location = New System.Drawing.Point(5, 0)
        Me.Btn_OptimizeBG.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Btn_OptimizeBG.Name = "Btn_OptimizeBG"
        Me.Btn_OptimizeBG.Size = New System.Drawing.Size(50, 40)
        Me.Btn_OptimizeBG.TabIndex = 22
        Me.Btn_OptimizeBG.UseVisualStyleBackColor = True
        '
        'Btn_ManualWhiteBalance
        '
        Me.Btn_ManualWhiteBalance.BackgroundImage = My.Resources.Resources.Manual_White_Balance_3
        Me.Btn_ManualWhiteBalance.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_ManualWhiteBalance.Location = New System.Drawing.Point(211, 0)
        Me.Btn_ManualWhiteBalance.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Btn_ManualWhiteBalance.Name = "Btn_ManualWhiteBalance"
        Me.Btn_ManualWhiteBalance.Size = New System.Drawing.Size(15, 40)
        Me.Btn_ManualWhiteBalance.TabIndex = 23
        Me.Btn_ManualWhiteBalance.Text = "Button2"
        Me.Btn_ManualWhiteBalance.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Btn_Scan)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(300, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(66, 40)
        Me.Panel2.TabIndex = 24
        '
        'Btn_Scan
        '
        Me.Btn_Scan.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Scan.Image = My.Resources.Resources.scan_481
        Me.Btn_Scan.Location = New System.Drawing.Point(23, -3)
        Me.Btn_Scan.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Btn_Scan.Name = "Btn_Scan"
        Me.Btn_Scan.Size = New System.Drawing.Size(43, 50)
        Me.Btn_Scan.TabIndex = 19
        Me.Btn_Scan.Text = "Scan"
        Me.Btn_Scan.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Scan.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Btn_Scan.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Label1"
        Me.Label1.Visible = False
        '
        'Panel_Cam
        '
        Me.Panel_Cam.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel_Cam.Controls.Add(Me.CamControl1)
        Me.Panel_Cam.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Cam.Location = New System.Drawing.Point(2, 0)
        Me.Panel_Cam.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.Panel_Cam.Name = "Panel_Cam"
        Me.Panel_Cam.Size = New System.Drawing.Size(364, 420)
        Me.Panel_Cam.TabIndex = 20
        '
        'CamControl1
        '
        Me.CamControl1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.CamControl1.Enabled = True
        Me.CamControl1.Location = New System.Drawing.Point(9, 0)
        Me.CamControl1.Name = "CamControl1"
        Me.CamControl1.OcxState = CType(resources.GetObject("CamControl1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.CamControl1.Size = New System.Drawing.Size(260, 420)
        Me.CamControl1.TabIndex = 0
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel5, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label_LicRefWarning, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 599)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(360, 64)
        Me.TableLayoutPanel3.TabIndex = 21
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel3.SetColumnSpan(Me.TableLayoutPanel5, 2)
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.LinkLabel1, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.LinkLabel2, 1, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(0, 30)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(360, 30)
        Me.TableLayoutPanel5.TabIndex = 3
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(3, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(125, 30)
        Me.LinkLabel1.TabIndex = 1
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "open software settings dialog" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to retrieve license/ref image"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LinkLabel2
        '
        Me.LinkLabel2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel2.Location = New System.Drawing.Point(204, 9)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(153, 12)
        Me.LinkLabel2.TabIndex = 2
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "don't show license information again"
        '
        'Label_LicRefWarning
        '
        Me.Label_LicRefWarning.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.Label_LicRefWarning, 2)
        Me.Label_LicRefWarning.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_LicRefWarning.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_LicRefWarning.ForeColor = System.Drawing.Color.Red
        Me.Label_LicRefWarning.Location = New System.Drawing.Point(3, 0)
        Me.Label_LicRefWarning.Name = "Label_LicRefWarning"
        Me.Label_LicRefWarning.Size = New System.Drawing.Size(354, 30)
        Me.Label_LicRefWarning.TabIndex = 0
        Me.Label_LicRefWarning.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1287, 856)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.MyAutoscanRibbon1)
        Me.Panel1.Controls.Add(Me.Btn_Form_Help)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1287, 160)
        Me.Panel1.TabIndex = 8
        '
        'MyAutoscanRibbon1
        '
        Me.MyAutoscanRibbon1.BackColor = System.Drawing.Color.Silver
        Me.MyAutoscanRibbon1.ButtonAutoGroupEnabled = True
        Me.MyAutoscanRibbon1.ButtonAutoSaveEnabled = True
        Me.MyAutoscanRibbon1.ButtonAutoscanEnabled = True
        Me.MyAutoscanRibbon1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyAutoscanRibbon1.DocumentName = "Mandant"
        Me.MyAutoscanRibbon1.Location = New System.Drawing.Point(0, 0)
        Me.MyAutoscanRibbon1.Margin = New System.Windows.Forms.Padding(0)
        Me.MyAutoscanRibbon1.Name = "MyAutoscanRibbon1"
        Me.MyAutoscanRibbon1.Size = New System.Drawing.Size(1287, 160)
        Me.MyAutoscanRibbon1.TabIndex = 7
        '
        'Btn_Form_Help
        '
        Me.Btn_Form_Help.BackgroundImage = My.Resources.Resources.wnd_help
        Me.Btn_Form_Help.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_Form_Help.Location = New System.Drawing.Point(1209, 3)
        Me.Btn_Form_Help.Name = "Btn_Form_Help"
        Me.Btn_Form_Help.Size = New System.Drawing.Size(75, 23)
        Me.Btn_Form_Help.TabIndex = 11
        Me.Btn_Form_Help.Text = "Button1"
        Me.Btn_Form_Help.UseVisualStyleBackColor = True
        Me.Btn_Form_Help.Visible = False
        '
        'ImgList_Form
        '
        Me.ImgList_Form.ImageStream = CType(resources.GetObject("ImgList_Form.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgList_Form.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgList_Form.Images.SetKeyName(0, "Exe-Icon2.ico")
        '
        'Form1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1287, 856)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sceye Docs&Pages"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.TLP_Sidebar.ResumeLayout(False)
        Me.ContextMenuStrip_LV_Favourites.ResumeLayout(False)
        Me.TLP_FavButtons.ResumeLayout(False)
        Me.TLP_Main.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.Panel_Multidok_And_ThumbPreview.ResumeLayout(False)
        CType(Me.PBox_ThumbPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TLP_LogoAndVersion.ResumeLayout(False)
        Me.TLP_LogoAndVersion.PerformLayout()
        CType(Me.PBox_TwainLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GBox_Brightness.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.GBox_ColorCalibrationCorrection.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.TLP_Preview_and_ScanButton.ResumeLayout(False)
        Me.TLP_Scan_Buttons.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel_Cam.ResumeLayout(False)
        CType(Me.CamControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
