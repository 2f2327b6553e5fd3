<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnterLicenseManually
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TBox_PdfPlus_Ulic = New System.Windows.Forms.TextBox()
        Me.TBox_SerialNumber = New System.Windows.Forms.TextBox()
        Me.Label_Serialnumber = New System.Windows.Forms.Label()
        Me.Label_Autoscan_Ulic = New System.Windows.Forms.Label()
        Me.Label_PdfPlus_Ulic = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TBox_Autoscan_Ulic = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label_Description = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 26.03648!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 73.96352!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TBox_SerialNumber, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label_Serialnumber, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label_Autoscan_Ulic, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label_PdfPlus_Ulic, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(587, 338)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.LightGray
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.TBox_PdfPlus_Ulic, 1, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(247, 212)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(244, 44)
        Me.TableLayoutPanel3.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 44)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "ULic"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBox_PdfPlus_Ulic
        '
        Me.TBox_PdfPlus_Ulic.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_PdfPlus_Ulic.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TBox_PdfPlus_Ulic.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBox_PdfPlus_Ulic.Location = New System.Drawing.Point(76, 11)
        Me.TBox_PdfPlus_Ulic.MaxLength = 9
        Me.TBox_PdfPlus_Ulic.Name = "TBox_PdfPlus_Ulic"
        Me.TBox_PdfPlus_Ulic.Size = New System.Drawing.Size(165, 22)
        Me.TBox_PdfPlus_Ulic.TabIndex = 2
        Me.TBox_PdfPlus_Ulic.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TBox_SerialNumber
        '
        Me.TBox_SerialNumber.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TBox_SerialNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBox_SerialNumber.Location = New System.Drawing.Point(294, 86)
        Me.TBox_SerialNumber.Name = "TBox_SerialNumber"
        Me.TBox_SerialNumber.Size = New System.Drawing.Size(150, 29)
        Me.TBox_SerialNumber.TabIndex = 6
        Me.TBox_SerialNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label_Serialnumber
        '
        Me.Label_Serialnumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Serialnumber.Location = New System.Drawing.Point(3, 85)
        Me.Label_Serialnumber.Name = "Label_Serialnumber"
        Me.Label_Serialnumber.Size = New System.Drawing.Size(146, 30)
        Me.Label_Serialnumber.TabIndex = 1
        Me.Label_Serialnumber.Text = "serial number"
        Me.Label_Serialnumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_Autoscan_Ulic
        '
        Me.Label_Autoscan_Ulic.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Autoscan_Ulic.Location = New System.Drawing.Point(3, 152)
        Me.Label_Autoscan_Ulic.Name = "Label_Autoscan_Ulic"
        Me.Label_Autoscan_Ulic.Size = New System.Drawing.Size(146, 30)
        Me.Label_Autoscan_Ulic.TabIndex = 2
        Me.Label_Autoscan_Ulic.Text = "Autoscan"
        Me.Label_Autoscan_Ulic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_PdfPlus_Ulic
        '
        Me.Label_PdfPlus_Ulic.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_PdfPlus_Ulic.Location = New System.Drawing.Point(3, 219)
        Me.Label_PdfPlus_Ulic.Name = "Label_PdfPlus_Ulic"
        Me.Label_PdfPlus_Ulic.Size = New System.Drawing.Size(146, 30)
        Me.Label_PdfPlus_Ulic.TabIndex = 3
        Me.Label_PdfPlus_Ulic.Text = "PDFPlus"
        Me.Label_PdfPlus_Ulic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.LightGray
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TBox_Autoscan_Ulic, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(247, 145)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(244, 44)
        Me.TableLayoutPanel2.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 44)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ULic"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBox_Autoscan_Ulic
        '
        Me.TBox_Autoscan_Ulic.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBox_Autoscan_Ulic.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TBox_Autoscan_Ulic.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBox_Autoscan_Ulic.Location = New System.Drawing.Point(76, 11)
        Me.TBox_Autoscan_Ulic.MaxLength = 9
        Me.TBox_Autoscan_Ulic.Name = "TBox_Autoscan_Ulic"
        Me.TBox_Autoscan_Ulic.Size = New System.Drawing.Size(165, 22)
        Me.TBox_Autoscan_Ulic.TabIndex = 2
        Me.TBox_Autoscan_Ulic.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Btn_OK, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Btn_Cancel, 1, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(279, 285)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(305, 50)
        Me.TableLayoutPanel4.TabIndex = 9
        '
        'Btn_OK
        '
        Me.Btn_OK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_OK.Location = New System.Drawing.Point(3, 6)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(146, 37)
        Me.Btn_OK.TabIndex = 0
        Me.Btn_OK.Text = "OK"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Cancel.Location = New System.Drawing.Point(155, 6)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(147, 37)
        Me.Btn_Cancel.TabIndex = 1
        Me.Btn_Cancel.Text = "Abbrechen"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.Label_Description)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(155, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(429, 61)
        Me.Panel1.TabIndex = 11
        '
        'Label_Description
        '
        Me.Label_Description.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Description.Location = New System.Drawing.Point(-3, -3)
        Me.Label_Description.Margin = New System.Windows.Forms.Padding(120, 0, 120, 0)
        Me.Label_Description.Name = "Label_Description"
        Me.Label_Description.Size = New System.Drawing.Size(432, 42)
        Me.Label_Description.TabIndex = 11
        Me.Label_Description.Text = "Visit http://www.device-portal.example/extras/device-information to get your licence information or click on the link"
        Me.Label_Description.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(89, 39)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(232, 13)
        Me.LinkLabel1.TabIndex = 12
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.device-portal.example/extras/device-information"
        '
        'frmEnterLicenseManually
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(587, 338)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEnterLicenseManually"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmEnterLicenseManually"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label_Serialnumber As System.Windows.Forms.Label
    Friend WithEvents Label_Autoscan_Ulic As System.Windows.Forms.Label
    Friend WithEvents Label_PdfPlus_Ulic As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TBox_PdfPlus_Ulic As System.Windows.Forms.TextBox
    Friend WithEvents TBox_SerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TBox_Autoscan_Ulic As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label_Description As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
End Class
