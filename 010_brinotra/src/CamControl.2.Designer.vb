Partial Class CamControl
    Inherits System.Windows.Forms.UserControl

    Private WithEvents AxCamera As AxSC_MVCAM1Lib.AxSC_MVCam1
    Friend WithEvents CtrlContrastTrackbar1 As ContrastTrackbar.ctrlContrastTrackbar
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents MainMenuButton_Resolution As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents MainMenuButton_Colormode As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents FarbeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GraustufenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchwarzWeißToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DPI100ToolstripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DPI200ToolstripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DPI300ToolstripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DPI400ToolstripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuButton_Light As System.Windows.Forms.ToolStripButton
    Friend WithEvents MainMenuButton_Options As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents MusikEinausToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuButton_Orientation As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents NichtGedrehtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RechtsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutomWeißabgleichToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CtrlBrightnessTrackbar As ContrastTrackbar.ctrlContrastTrackbar
    Friend WithEvents BüchermodusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MainMenuButton_Filter As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents FilterOnToolstripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilterOffToolstripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainMenuButton_Laser As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents LaserOnToolstripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LaserOffToolstripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutobrightnessToolstripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MainMenuButton_Autocrop As System.Windows.Forms.ToolStripSplitButton
End Class
