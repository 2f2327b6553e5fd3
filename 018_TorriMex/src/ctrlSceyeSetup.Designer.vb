<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlSceyeSetup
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
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"Autoscan Lizenz", "aktiv"}, -1)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"pdf Plus Lizenz", "aktiv"}, -1)
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"Kalibrierdaten", "aktiv"}, -1)
        Me.LabelSearch = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.LabelSerial = New System.Windows.Forms.Label()
        Me.LabelSerial2 = New System.Windows.Forms.Label()
        Me.ButtonDemo = New System.Windows.Forms.Button()
        Me.B_CheckOnline = New System.Windows.Forms.Button()
        Me.LV_Lics = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType((New System.Windows.Forms.ColumnHeader()), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType((New System.Windows.Forms.ColumnHeader()), System.Windows.Forms.ColumnHeader)
        Me.B_CheckManual = New System.Windows.Forms.Button()
        Me.Btn_ImportLicenseInformation = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelSearch
        '
        Me.LabelSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSearch.Location = New System.Drawing.Point(3, 106)
        Me.LabelSearch.Name = "LabelSearch"
        Me.LabelSearch.Size = New System.Drawing.Size(400, 24)
        Me.LabelSearch.TabIndex = 9
        Me.LabelSearch.Text = "suche sceye ..."
        Me.LabelSearch.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 81)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(397, 23)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 8
        '
        'LabelTitle
        '
        Me.LabelTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTitle.Location = New System.Drawing.Point(3, 16)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(397, 40)
        Me.LabelTitle.TabIndex = 7
        Me.LabelTitle.Text = "Sceye Einrichten"
        Me.LabelTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelTitle.Visible = False
        '
        'LabelSerial
        '
        Me.LabelSerial.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSerial.Location = New System.Drawing.Point(3, 73)
        Me.LabelSerial.Name = "LabelSerial"
        Me.LabelSerial.Size = New System.Drawing.Size(397, 24)
        Me.LabelSerial.TabIndex = 15
        Me.LabelSerial.Text = "Serial"
        Me.LabelSerial.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelSerial2
        '
        Me.LabelSerial2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSerial2.Location = New System.Drawing.Point(3, 100)
        Me.LabelSerial2.Name = "LabelSerial2"
        Me.LabelSerial2.Size = New System.Drawing.Size(397, 24)
        Me.LabelSerial2.TabIndex = 17
        Me.LabelSerial2.Text = "Serial2"
        Me.LabelSerial2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ButtonDemo
        '
        Me.ButtonDemo.Location = New System.Drawing.Point(76, 133)
        Me.ButtonDemo.Name = "ButtonDemo"
        Me.ButtonDemo.Size = New System.Drawing.Size(250, 22)
        Me.ButtonDemo.TabIndex = 21
        Me.ButtonDemo.Text = "Demogerät aktivieren"
        Me.ButtonDemo.UseVisualStyleBackColor = True
        '
        'B_CheckOnline
        '
        Me.B_CheckOnline.Location = New System.Drawing.Point(76, 311)
        Me.B_CheckOnline.Name = "B_CheckOnline"
        Me.B_CheckOnline.Size = New System.Drawing.Size(250, 23)
        Me.B_CheckOnline.TabIndex = 25
        Me.B_CheckOnline.Text = "Online-Check"
        Me.B_CheckOnline.UseVisualStyleBackColor = True
        '
        'LV_Lics
        '
        Me.LV_Lics.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LV_Lics.Enabled = False
        Me.LV_Lics.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV_Lics.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LV_Lics.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3})
        Me.LV_Lics.Location = New System.Drawing.Point(76, 169)
        Me.LV_Lics.MultiSelect = False
        Me.LV_Lics.Name = "LV_Lics"
        Me.LV_Lics.Size = New System.Drawing.Size(250, 136)
        Me.LV_Lics.TabIndex = 26
        Me.LV_Lics.UseCompatibleStateImageBehavior = False
        Me.LV_Lics.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 140
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 105
        '
        'B_CheckManual
        '
        Me.B_CheckManual.Location = New System.Drawing.Point(76, 341)
        Me.B_CheckManual.Name = "B_CheckManual"
        Me.B_CheckManual.Size = New System.Drawing.Size(250, 23)
        Me.B_CheckManual.TabIndex = 27
        Me.B_CheckManual.Text = "Check Manual"
        Me.B_CheckManual.UseVisualStyleBackColor = True
        '
        'Btn_ImportLicenseInformation
        '
        Me.Btn_ImportLicenseInformation.Location = New System.Drawing.Point(76, 370)
        Me.Btn_ImportLicenseInformation.Name = "Btn_ImportLicenseInformation"
        Me.Btn_ImportLicenseInformation.Size = New System.Drawing.Size(250, 23)
        Me.Btn_ImportLicenseInformation.TabIndex = 28
        Me.Btn_ImportLicenseInformation.Text = "Import license information"
        Me.Btn_ImportLicenseInformation.UseVisualStyleBackColor = True
        '
        'ctrlSceyeSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Btn_ImportLicenseInformation)
        Me.Controls.Add(Me.B_CheckManual)
        Me.Controls.Add(Me.LV_Lics)
        Me.Controls.Add(Me.B_CheckOnline)
        Me.Controls.Add(Me.ButtonDemo)
        Me.Controls.Add(Me.LabelSearch)
        Me.Controls.Add(Me.LabelTitle)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.LabelSerial)
        Me.Controls.Add(Me.LabelSerial2)
        Me.Name = "ctrlSceyeSetup"
        Me.Size = New System.Drawing.Size(400, 400)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelSearch As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents LabelSerial As System.Windows.Forms.Label
    Friend WithEvents LabelSerial2 As System.Windows.Forms.Label
    Friend WithEvents ButtonDemo As System.Windows.Forms.Button
    Friend WithEvents B_CheckOnline As System.Windows.Forms.Button
    Friend WithEvents LV_Lics As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents B_CheckManual As System.Windows.Forms.Button
    Friend WithEvents Btn_ImportLicenseInformation As System.Windows.Forms.Button
End Class
