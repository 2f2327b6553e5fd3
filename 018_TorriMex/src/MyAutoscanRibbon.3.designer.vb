Partial Class MyAutoscanRibbon
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ARTButton_Pages_Paste As TorriMex.AutoScanRibbonToggleButton
    Friend WithEvents Label_Pages_Clipboard As System.Windows.Forms.Label
    Friend WithEvents TLP_Pages_Rotate As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TLP_Pages_BorderRemoval As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TBar_Pages_BorderRemoval As System.Windows.Forms.TrackBar
    Friend WithEvents Label_Pages_Rotate As System.Windows.Forms.Label
    Friend WithEvents Label_Pages_BorderRemoval As System.Windows.Forms.Label
    Friend WithEvents Label_Pages_PostProcessing As System.Windows.Forms.Label
    Friend WithEvents TLP_Pages_PostProcessing As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TBar_Pages_Brightness As System.Windows.Forms.TrackBar
    Friend WithEvents TBar_Pages_Saturation As System.Windows.Forms.TrackBar
    Friend WithEvents Btn_Pages_Brightness_Minus As System.Windows.Forms.Button
    Friend WithEvents Btn_Pages_Saturation_Minus As System.Windows.Forms.Button
    Friend WithEvents Btn_Pages_Brightness_Plus As System.Windows.Forms.Button
    Friend WithEvents Btn_Pages_Saturation_Plus As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel10 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Btn_Pages_BorderRemovalSettings As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel11 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Btn_Pages_PostProcessingSettings As System.Windows.Forms.Button
    Friend WithEvents Btn_Pages_BorderRemoval_Minus As System.Windows.Forms.Button
    Friend WithEvents Btn_Pages_BorderRemoval_Plus As System.Windows.Forms.Button
    Friend WithEvents Btn_Pages_RotateLeft As System.Windows.Forms.Button
    Friend WithEvents Btn_Pages_RotateRight As System.Windows.Forms.Button
    Friend WithEvents RButton_Pages_ShowPages As TorriMex.AutoScanRibbonButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButtonEN As System.Windows.Forms.Button
    Friend WithEvents ButtonDE As System.Windows.Forms.Button
    Friend WithEvents Label_Docs_Fill As System.Windows.Forms.Label
    Friend WithEvents RButton_Docs_Trashbox As TorriMex.AutoScanRibbonButton
    Friend WithEvents Label_Docs_Trashbox As System.Windows.Forms.Label
    Friend WithEvents TLP_Extras As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents RButton_Extras_Settings As TorriMex.AutoScanRibbonButton
    Friend WithEvents Label_Tab_Extras As System.Windows.Forms.Label
    Friend WithEvents RButton_Extras_Bookmode As TorriMex.AutoScanRibbonButton
    Friend WithEvents RButton_Extras_Multiscan As TorriMex.AutoScanRibbonButton
    Friend WithEvents RButton_Extras_Timescan As TorriMex.AutoScanRibbonButton
    Friend WithEvents TLP_ScanSettings_Brightness As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
