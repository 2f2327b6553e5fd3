<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.AxSC_MVCam11 = New AxSC_MVCAM1Lib.AxSC_MVCam1()
        Me.BaseTabControl1 = New SceyeRegisterApp.BaseTabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TextBox_SerialNumber = New System.Windows.Forms.TextBox()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Button_ActivateLicence = New System.Windows.Forms.Button()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TextBox_Licence = New System.Windows.Forms.TextBox()
        Me.Label_EnterULicDlic = New System.Windows.Forms.Label()
        Me.Label_or2 = New System.Windows.Forms.Label()
        Me.Button_GetLicence = New System.Windows.Forms.Button()
        Me.Label_or1 = New System.Windows.Forms.Label()
        Me.LinkLabel_Activation = New System.Windows.Forms.LinkLabel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label_RegisterType = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Label_ActivationSucceeded = New System.Windows.Forms.Label()
        Me.LabelSceyeTyp = New System.Windows.Forms.Label()
        CType(Me.AxSC_MVCam11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BaseTabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxSC_MVCam11
        '
        Me.AxSC_MVCam11.Enabled = True
        Me.AxSC_MVCam11.Location = New System.Drawing.Point(13, 12)
        Me.AxSC_MVCam11.Name = "AxSC_MVCam11"
        Me.AxSC_MVCam11.OcxState = CType(resources.GetObject("AxSC_MVCam11.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxSC_MVCam11.Size = New System.Drawing.Size(358, 496)
        Me.AxSC_MVCam11.TabIndex = 8
        '
        'BaseTabControl1
        '
        Me.BaseTabControl1.Controls.Add(Me.TabPage1)
        Me.BaseTabControl1.Controls.Add(Me.TabPage2)
        Me.BaseTabControl1.Controls.Add(Me.TabPage3)
        Me.BaseTabControl1.Controls.Add(Me.TabPage4)
        Me.BaseTabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.BaseTabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BaseTabControl1.ItemSize = New System.Drawing.Size(70, 22)
        Me.BaseTabControl1.Location = New System.Drawing.Point(13, 12)
        Me.BaseTabControl1.Name = "BaseTabControl1"
        Me.BaseTabControl1.SelectedIndex = 0
        Me.BaseTabControl1.Size = New System.Drawing.Size(358, 496)
        Me.BaseTabControl1.TabIndex = 7
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Window
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(350, 466)
        Me.TabPage1.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PictureBox1.Location = New System.Drawing.Point(3, 82)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(344, 381)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TableLayoutPanel4)
        Me.TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(350, 466)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.TextBox_SerialNumber, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Button_OK, 0, 7)
        Me.TableLayoutPanel4.Controls.Add(Me.Button_ActivateLicence, 0, 6)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel3, 0, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel2, 0, 2)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 8
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(344, 460)
        Me.TableLayoutPanel4.TabIndex = 17
        '
        'TextBox_SerialNumber
        '
        Me.TextBox_SerialNumber.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TextBox_SerialNumber.Location = New System.Drawing.Point(103, 55)
        Me.TextBox_SerialNumber.Name = "TextBox_SerialNumber"
        Me.TextBox_SerialNumber.ReadOnly = True
        Me.TextBox_SerialNumber.Size = New System.Drawing.Size(138, 20)
        Me.TextBox_SerialNumber.TabIndex = 11
        Me.TextBox_SerialNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button_OK
        '
        Me.Button_OK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button_OK.Location = New System.Drawing.Point(82, 423)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(180, 34)
        Me.Button_OK.TabIndex = 16
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        Me.Button_OK.Visible = False
        '
        'Button_ActivateLicence
        '
        Me.Button_ActivateLicence.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button_ActivateLicence.Enabled = False
        Me.Button_ActivateLicence.Location = New System.Drawing.Point(82, 383)
        Me.Button_ActivateLicence.Name = "Button_ActivateLicence"
        Me.Button_ActivateLicence.Size = New System.Drawing.Size(180, 34)
        Me.Button_ActivateLicence.TabIndex = 5
        Me.Button_ActivateLicence.Text = "activate licence"
        Me.Button_ActivateLicence.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 46.54546!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 53.45454!))
        Me.TableLayoutPanel3.Controls.Add(Me.TextBox_Licence, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label_EnterULicDlic, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label_or2, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Button_GetLicence, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label_or1, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.LinkLabel_Activation, 1, 2)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(13, 179)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(317, 151)
        Me.TableLayoutPanel3.TabIndex = 10
        '
        'TextBox_Licence
        '
        Me.TextBox_Licence.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Licence.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_Licence.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Licence.Location = New System.Drawing.Point(150, 14)
        Me.TextBox_Licence.Name = "TextBox_Licence"
        Me.TextBox_Licence.Size = New System.Drawing.Size(164, 22)
        Me.TextBox_Licence.TabIndex = 2
        Me.TextBox_Licence.Text = "DLicXXX-XXXXX"
        '
        'Label_EnterULicDlic
        '
        Me.Label_EnterULicDlic.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_EnterULicDlic.AutoSize = True
        Me.Label_EnterULicDlic.Location = New System.Drawing.Point(3, 18)
        Me.Label_EnterULicDlic.Name = "Label_EnterULicDlic"
        Me.Label_EnterULicDlic.Size = New System.Drawing.Size(141, 13)
        Me.Label_EnterULicDlic.TabIndex = 3
        Me.Label_EnterULicDlic.Text = "Enter ULic/Dlic:"
        Me.Label_EnterULicDlic.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_or2
        '
        Me.Label_or2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_or2.AutoSize = True
        Me.Label_or2.Location = New System.Drawing.Point(3, 119)
        Me.Label_or2.Name = "Label_or2"
        Me.Label_or2.Size = New System.Drawing.Size(141, 13)
        Me.Label_or2.TabIndex = 9
        Me.Label_or2.Text = "or:"
        Me.Label_or2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button_GetLicence
        '
        Me.Button_GetLicence.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_GetLicence.Image = CType(resources.GetObject("Button_GetLicence.Image"), System.Drawing.Image)
        Me.Button_GetLicence.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button_GetLicence.Location = New System.Drawing.Point(150, 55)
        Me.Button_GetLicence.Name = "Button_GetLicence"
        Me.Button_GetLicence.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.Button_GetLicence.Size = New System.Drawing.Size(164, 39)
        Me.Button_GetLicence.TabIndex = 0
        Me.Button_GetLicence.Text = "get licence online"
        Me.Button_GetLicence.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button_GetLicence.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_GetLicence.UseVisualStyleBackColor = True
        '
        'Label_or1
        '
        Me.Label_or1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_or1.AutoSize = True
        Me.Label_or1.Location = New System.Drawing.Point(3, 68)
        Me.Label_or1.Name = "Label_or1"
        Me.Label_or1.Size = New System.Drawing.Size(141, 13)
        Me.Label_or1.TabIndex = 8
        Me.Label_or1.Text = "or:"
        Me.Label_or1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LinkLabel_Activation
        '
        Me.LinkLabel_Activation.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel_Activation.AutoSize = True
        Me.LinkLabel_Activation.Location = New System.Drawing.Point(150, 119)
        Me.LinkLabel_Activation.Name = "LinkLabel_Activation"
        Me.LinkLabel_Activation.Size = New System.Drawing.Size(164, 13)
        Me.LinkLabel_Activation.TabIndex = 7
        Me.LinkLabel_Activation.TabStop = True
        Me.LinkLabel_Activation.Text = "open the Website for details"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.5!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 83.5!))
        Me.TableLayoutPanel2.Controls.Add(Me.PictureBox4, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label_RegisterType, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(88, 83)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(168, 54)
        Me.TableLayoutPanel2.TabIndex = 15
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBox4.Image = My.Resources.Resources.about_24x24
        Me.PictureBox4.Location = New System.Drawing.Point(1, 15)
        Me.PictureBox4.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox4.TabIndex = 13
        Me.PictureBox4.TabStop = False
        '
        'Label_RegisterType
        '
        Me.Label_RegisterType.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label_RegisterType.AutoSize = True
        Me.Label_RegisterType.Location = New System.Drawing.Point(97, 20)
        Me.Label_RegisterType.Name = "Label_RegisterType"
        Me.Label_RegisterType.Size = New System.Drawing.Size(0, 13)
        Me.Label_RegisterType.TabIndex = 14
        Me.Label_RegisterType.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.PictureBox2)
        Me.TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage3.Location = New System.Drawing.Point(4, 26)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(350, 466)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(350, 466)
        Me.PictureBox2.TabIndex = 4
        Me.PictureBox2.TabStop = False
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel1)
        Me.TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage4.Location = New System.Drawing.Point(4, 26)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(350, 466)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Location = New System.Drawing.Point(62, 151)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(211, 157)
        Me.Panel1.TabIndex = 9
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label_ActivationSucceeded, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelSceyeTyp, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(211, 157)
        Me.TableLayoutPanel1.TabIndex = 8
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBox3.Image = My.Resources.Resources.ulock_48x48
        Me.PictureBox3.Location = New System.Drawing.Point(80, 14)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(51, 50)
        Me.PictureBox3.TabIndex = 5
        Me.PictureBox3.TabStop = False
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(58, 116)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(94, 33)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'Label_ActivationSucceeded
        '
        Me.Label_ActivationSucceeded.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label_ActivationSucceeded.AutoSize = True
        Me.Label_ActivationSucceeded.Location = New System.Drawing.Point(53, 94)
        Me.Label_ActivationSucceeded.Name = "Label_ActivationSucceeded"
        Me.Label_ActivationSucceeded.Size = New System.Drawing.Size(104, 13)
        Me.Label_ActivationSucceeded.TabIndex = 6
        Me.Label_ActivationSucceeded.Text = "Activation succeded"
        '
        'LabelSceyeTyp
        '
        Me.LabelSceyeTyp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabelSceyeTyp.AutoSize = True
        Me.LabelSceyeTyp.Location = New System.Drawing.Point(79, 79)
        Me.LabelSceyeTyp.Name = "LabelSceyeTyp"
        Me.LabelSceyeTyp.Size = New System.Drawing.Size(52, 13)
        Me.LabelSceyeTyp.TabIndex = 7
        Me.LabelSceyeTyp.Text = "sceye-typ"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(383, 514)
        Me.Controls.Add(Me.BaseTabControl1)
        Me.Controls.Add(Me.AxSC_MVCam11)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        CType(Me.AxSC_MVCam11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BaseTabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button_GetLicence As System.Windows.Forms.Button
    Friend WithEvents TextBox_Licence As System.Windows.Forms.TextBox
    Friend WithEvents Button_ActivateLicence As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel_Activation As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Label_ActivationSucceeded As System.Windows.Forms.Label
    Friend WithEvents LabelSceyeTyp As System.Windows.Forms.Label
    Friend WithEvents BaseTabControl1 As SceyeRegisterApp.BaseTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox_SerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label_or2 As System.Windows.Forms.Label
    Friend WithEvents Label_or1 As System.Windows.Forms.Label
    Friend WithEvents Label_EnterULicDlic As System.Windows.Forms.Label
    Friend WithEvents Label_RegisterType As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents AxSC_MVCam11 As AxSC_MVCAM1Lib.AxSC_MVCam1
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
End Class
