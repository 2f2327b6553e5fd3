<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SceyeILViewer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RotatePageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CropToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.CutToolstripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolstripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator01 = New System.Windows.Forms.ToolStripSeparator
        Me.DeletePageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyImageToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.Btn_Crop_OK = New System.Windows.Forms.Button
        Me.Btn_Crop_Cancel = New System.Windows.Forms.Button
        Me.ImageBox1 = New Cyotek.Windows.Forms.ImageBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ListView1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(579, 480)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'ListView1
        '
        Me.ListView1.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.ListView1.BackColor = System.Drawing.Color.White
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.HideSelection = False
        Me.ListView1.LargeImageList = Me.ImageList1
        Me.ListView1.Location = New System.Drawing.Point(3, 333)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(573, 144)
        Me.ListView1.TabIndex = 1
        Me.ListView1.TileSize = New System.Drawing.Size(100, 100)
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RotatePageToolStripMenuItem, Me.CropToolStripMenuItem, Me.ToolStripSeparator1, Me.CutToolstripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolstripMenuItem, Me.Separator01, Me.DeletePageToolStripMenuItem, Me.CopyImageToClipboardToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(204, 170)
        '
        'RotatePageToolStripMenuItem
        '
        Me.RotatePageToolStripMenuItem.Image = My.Resources.Resources._181397___arrow_exchange_flip_refresh_reload_renew_rotate_ro
        Me.RotatePageToolStripMenuItem.Name = "RotatePageToolStripMenuItem"
        Me.RotatePageToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.RotatePageToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.RotatePageToolStripMenuItem.Text = "rotate page"
        '
        'CropToolStripMenuItem
        '
        Me.CropToolStripMenuItem.Image = My.Resources.Resources.docs_16x16
        Me.CropToolStripMenuItem.Name = "CropToolStripMenuItem"
        Me.CropToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.CropToolStripMenuItem.Text = "crop page"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(200, 6)
        '
        'CutToolstripMenuItem
        '
        Me.CutToolstripMenuItem.Image = My.Resources.Resources.cut_16x16
        Me.CutToolstripMenuItem.Name = "CutToolstripMenuItem"
        Me.CutToolstripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.CutToolstripMenuItem.Text = "cut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = My.Resources.Resources.copy_16x16
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.CopyToolStripMenuItem.Text = "copy"
        '
        'PasteToolstripMenuItem
        '
        Me.PasteToolstripMenuItem.Image = My.Resources.Resources.paste_16x16
        Me.PasteToolstripMenuItem.Name = "PasteToolstripMenuItem"
        Me.PasteToolstripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.PasteToolstripMenuItem.Text = "paste"
        '
        'Separator01
        '
        Me.Separator01.Name = "Separator01"
        Me.Separator01.Size = New System.Drawing.Size(200, 6)
        '
        'DeletePageToolStripMenuItem
        '
        Me.DeletePageToolStripMenuItem.Image = My.Resources.Resources.del_16x16
        Me.DeletePageToolStripMenuItem.Name = "DeletePageToolStripMenuItem"
        Me.DeletePageToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeletePageToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.DeletePageToolStripMenuItem.Text = "delete page"
        '
        'CopyImageToClipboardToolStripMenuItem
        '
        Me.CopyImageToClipboardToolStripMenuItem.Image = My.Resources.Resources.exp_16x16
        Me.CopyImageToClipboardToolStripMenuItem.Name = "CopyImageToClipboardToolStripMenuItem"
        Me.CopyImageToClipboardToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.CopyImageToClipboardToolStripMenuItem.Text = "copy image to clipboard"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(100, 100)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.TableLayoutPanel2)
        Me.Panel1.Controls.Add(Me.TableLayoutPanel3)
        Me.Panel1.Controls.Add(Me.ImageBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(573, 324)
        Me.Panel1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Gainsboro
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 304)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(573, 20)
        Me.Label1.TabIndex = 3
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.Visible = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 8
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.33334!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 3.333333!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.33334!))
        Me.TableLayoutPanel2.Controls.Add(Me.Button2, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Button6, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Button1, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Button5, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Button4, 7, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Button3, 5, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(118, 156)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(268, 40)
        Me.TableLayoutPanel2.TabIndex = 1
        Me.TableLayoutPanel2.Visible = False
        '
        'Button2
        '
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = My.Resources.Resources._181465___arrow_button_ccw_cw_rotate_rotate_cw_rotation_cw
        Me.Button2.Location = New System.Drawing.Point(85, 0)
        Me.Button2.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(40, 40)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "1"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.Image = My.Resources.Resources._181465___arrow_button_ccw_cw_rotate_rotate_cw_rotation_cw
        Me.Button6.Location = New System.Drawing.Point(127, 0)
        Me.Button6.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(40, 40)
        Me.Button6.TabIndex = 5
        Me.Button6.Text = "90"
        Me.Button6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = My.Resources.Resources._181464___arrow_button_ccw_cw_rotate_rotate_ccw_rotation_ccw
        Me.Button1.Location = New System.Drawing.Point(43, 0)
        Me.Button1.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(40, 40)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "1"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Image = My.Resources.Resources._181464___arrow_button_ccw_cw_rotate_rotate_ccw_rotation_ccw
        Me.Button5.Location = New System.Drawing.Point(1, 0)
        Me.Button5.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(40, 40)
        Me.Button5.TabIndex = 4
        Me.Button5.Text = "90"
        Me.Button5.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Image = My.Resources.Resources._181505___cancel_close_delete_no_remove_trash_wrong
        Me.Button4.Location = New System.Drawing.Point(228, 0)
        Me.Button4.Margin = New System.Windows.Forms.Padding(0)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(40, 40)
        Me.Button4.TabIndex = 3
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Image = My.Resources.Resources._181347___accept_apply_check_dialog_green_mark_ok_success_ti
        Me.Button3.Location = New System.Drawing.Point(188, 0)
        Me.Button3.Margin = New System.Windows.Forms.Padding(0)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(38, 40)
        Me.Button3.TabIndex = 2
        Me.Button3.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Btn_Crop_OK, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Btn_Crop_Cancel, 2, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(247, 97)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(100, 40)
        Me.TableLayoutPanel3.TabIndex = 2
        Me.TableLayoutPanel3.Visible = False
        '
        'Btn_Crop_OK
        '
        Me.Btn_Crop_OK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn_Crop_OK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Crop_OK.Image = My.Resources.Resources._181347___accept_apply_check_dialog_green_mark_ok_success_ti
        Me.Btn_Crop_OK.Location = New System.Drawing.Point(0, 0)
        Me.Btn_Crop_OK.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Crop_OK.Name = "Btn_Crop_OK"
        Me.Btn_Crop_OK.Size = New System.Drawing.Size(40, 40)
        Me.Btn_Crop_OK.TabIndex = 0
        Me.Btn_Crop_OK.UseVisualStyleBackColor = True
        '
        'Btn_Crop_Cancel
        '
        Me.Btn_Crop_Cancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Btn_Crop_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Crop_Cancel.Image = My.Resources.Resources._181505___cancel_close_delete_no_remove_trash_wrong
        Me.Btn_Crop_Cancel.Location = New System.Drawing.Point(60, 0)
        Me.Btn_Crop_Cancel.Margin = New System.Windows.Forms.Padding(0)
        Me.Btn_Crop_Cancel.Name = "Btn_Crop_Cancel"
        Me.Btn_Crop_Cancel.Size = New System.Drawing.Size(40, 40)
        Me.Btn_Crop_Cancel.TabIndex = 1
        Me.Btn_Crop_Cancel.UseVisualStyleBackColor = True
        '
        'ImageBox1
        '
        Me.ImageBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ImageBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ImageBox1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ImageBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImageBox1.GridDisplayMode = Cyotek.Windows.Forms.ImageBoxGridDisplayMode.None
        Me.ImageBox1.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bilinear
        Me.ImageBox1.Location = New System.Drawing.Point(0, 0)
        Me.ImageBox1.Name = "ImageBox1"
        Me.ImageBox1.Size = New System.Drawing.Size(573, 324)
        Me.ImageBox1.TabIndex = 0
        Me.ImageBox1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'SceyeILViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.Name = "SceyeILViewer"
        Me.Size = New System.Drawing.Size(579, 480)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ImageBox1 As Cyotek.Windows.Forms.ImageBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolstripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolstripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator01 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyImageToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeletePageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents RotatePageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CropToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Btn_Crop_OK As System.Windows.Forms.Button
    Friend WithEvents Btn_Crop_Cancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
