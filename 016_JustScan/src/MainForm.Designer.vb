<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits MetroFramework.Forms.MetroForm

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerScan = New System.Windows.Forms.Timer(Me.components)
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.TimerScanTarget = New System.Windows.Forms.Timer(Me.components)
        Me.TLP_MAIN = New System.Windows.Forms.TableLayoutPanel()
        Me.NameTile = New MetroFramework.Controls.MetroTile()
        Me.MainControl1 = New JustScan.MainControl()
        Me.SaveTargetControlList1 = New JustScan.SaveTargetControlList()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CamControl = New AxSC_MVCAM1Lib.AxSC_MVCam1()
        Me.MP_IMAGE_LIST = New MetroFramework.Controls.MetroPanel()
        Me.TimerDirCount1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerDirCount2 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerSceyeState = New System.Windows.Forms.Timer(Me.components)
        Me.TimerScanSpace = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStripMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialogConfig = New System.Windows.Forms.OpenFileDialog()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TLP_MAIN.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.CamControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "signal_green.png")
        Me.ImageList1.Images.SetKeyName(1, "signal_grey.png")
        Me.ImageList1.Images.SetKeyName(2, "signal_yellow.png")
        '
        'TLP_MAIN
        '
        Me.TLP_MAIN.BackColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.TLP_MAIN, "TLP_MAIN")
        Me.TLP_MAIN.Controls.Add(Me.NameTile, 0, 1)
        Me.TLP_MAIN.Controls.Add(Me.MainControl1, 2, 0)
        Me.TLP_MAIN.Controls.Add(Me.SaveTargetControlList1, 1, 1)
        Me.TLP_MAIN.Controls.Add(Me.Panel1, 1, 0)
        Me.TLP_MAIN.Controls.Add(Me.MP_IMAGE_LIST, 0, 0)
        Me.TLP_MAIN.Name = "TLP_MAIN"
        '
        'NameTile
        '
        resources.ApplyResources(Me.NameTile, "NameTile")
        Me.NameTile.ForeColor = System.Drawing.Color.Black
        Me.NameTile.Name = "NameTile"
        Me.NameTile.TileImage = CType(resources.GetObject("NameTile.TileImage"), System.Drawing.Image)
        Me.NameTile.TileTextFontSize = MetroFramework.MetroTileTextSize.Tall
        Me.NameTile.TileTextFontWeight = MetroFramework.MetroTileTextWeight.Bold
        Me.NameTile.UseTileImage = True
        '
        'MainControl1
        '
        resources.ApplyResources(Me.MainControl1, "MainControl1")
        Me.MainControl1.Name = "MainControl1"
        Me.TLP_MAIN.SetRowSpan(Me.MainControl1, 2)
        '
        'SaveTargetControlList1
        '
        resources.ApplyResources(Me.SaveTargetControlList1, "SaveTargetControlList1")
        Me.SaveTargetControlList1.BackColor = System.Drawing.SystemColors.Control
        Me.SaveTargetControlList1.Name = "SaveTargetControlList1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CamControl)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'CamControl
        '
        resources.ApplyResources(Me.CamControl, "CamControl")
        Me.CamControl.Name = "CamControl"
        Me.CamControl.OcxState = CType(resources.GetObject("CamControl.OcxState"), System.Windows.Forms.AxHost.State)
        '
        'MP_IMAGE_LIST
        '
        resources.ApplyResources(Me.MP_IMAGE_LIST, "MP_IMAGE_LIST")
        Me.MP_IMAGE_LIST.HorizontalScrollbarBarColor = True
        Me.MP_IMAGE_LIST.HorizontalScrollbarHighlightOnWheel = False
        Me.MP_IMAGE_LIST.HorizontalScrollbarSize = 10
        Me.MP_IMAGE_LIST.Name = "MP_IMAGE_LIST"
        Me.MP_IMAGE_LIST.VerticalScrollbarBarColor = True
        Me.MP_IMAGE_LIST.VerticalScrollbarHighlightOnWheel = False
        Me.MP_IMAGE_LIST.VerticalScrollbarSize = 10
        '
        'TimerDirCount2
        '
        Me.TimerDirCount2.Enabled = True
        Me.TimerDirCount2.Interval = 5000
        '
        'TimerSceyeState
        '
        Me.TimerSceyeState.Interval = 1000
        '
        'ContextMenuStripMain
        '
        Me.ContextMenuStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.ContextMenuStripMain.Name = "ContextMenuStripMain"
        resources.ApplyResources(Me.ContextMenuStripMain, "ContextMenuStripMain")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'OpenFileDialogConfig
        '
        Me.OpenFileDialogConfig.FileName = "OpenFileDialog1"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'MainForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = MetroFramework.Drawing.MetroBorderStyle.FixedSingle
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TLP_MAIN)
        Me.Name = "MainForm"
        Me.TLP_MAIN.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.CamControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TimerScan As System.Windows.Forms.Timer
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents TimerScanTarget As System.Windows.Forms.Timer
    Friend WithEvents CamControl As AxSC_MVCAM1Lib.AxSC_MVCam1
    Friend WithEvents MainControl1 As JustScan.MainControl
    Friend WithEvents SaveTargetControlList1 As JustScan.SaveTargetControlList
    Friend WithEvents TLP_MAIN As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TimerDirCount1 As System.Windows.Forms.Timer
    Friend WithEvents TimerDirCount2 As System.Windows.Forms.Timer
    Friend WithEvents TimerSceyeState As System.Windows.Forms.Timer
    Friend WithEvents TimerScanSpace As System.Windows.Forms.Timer
    Friend WithEvents ContextMenuStripMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents OpenFileDialogConfig As OpenFileDialog
    Friend WithEvents MP_IMAGE_LIST As MetroFramework.Controls.MetroPanel
    Friend WithEvents NameTile As MetroFramework.Controls.MetroTile
    Friend WithEvents TextBox1 As TextBox
End Class
