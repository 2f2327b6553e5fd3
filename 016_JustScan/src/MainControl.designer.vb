<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainControl
    Inherits MetroFramework.Controls.MetroUserControl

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
        Me.TLP_OUTER = New System.Windows.Forms.TableLayoutPanel()
        Me.MetroPanel1 = New MetroFramework.Controls.MetroPanel()
        Me.MP_ORIENTATION = New MetroFramework.Controls.MetroPanel()
        Me.CB_ORIENTATION = New MetroFramework.Controls.MetroComboBox()
        Me.L_ORIENTATION = New MetroFramework.Controls.MetroLabel()
        Me.MP_WHITEBALANCE = New MetroFramework.Controls.MetroPanel()
        Me.CB_WHITEBALANCE = New MetroFramework.Controls.MetroComboBox()
        Me.L_WHITE_BALANCE = New MetroFramework.Controls.MetroLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MP_SOUND = New MetroFramework.Controls.MetroPanel()
        Me.L_SOUND = New MetroFramework.Controls.MetroLabel()
        Me.MP_FLASH = New MetroFramework.Controls.MetroPanel()
        Me.L_FLASH = New MetroFramework.Controls.MetroLabel()
        Me.MP_LED = New System.Windows.Forms.Panel()
        Me.L_LED = New MetroFramework.Controls.MetroLabel()
        Me.MP_DPI = New MetroFramework.Controls.MetroPanel()
        Me.CB_DPI = New MetroFramework.Controls.MetroComboBox()
        Me.L_DPI = New MetroFramework.Controls.MetroLabel()
        Me.MP_COLORMODE = New MetroFramework.Controls.MetroPanel()
        Me.L_COLOR_MODE = New MetroFramework.Controls.MetroLabel()
        Me.CB_COLOR_MODE = New MetroFramework.Controls.MetroComboBox()
        Me.MP_AUTOSCAN = New MetroFramework.Controls.MetroPanel()
        Me.L_AUTOSCAN = New MetroFramework.Controls.MetroLabel()
        Me.MP_AUTOCROP = New MetroFramework.Controls.MetroPanel()
        Me.L_AUTOCROP = New MetroFramework.Controls.MetroLabel()
        Me.MetroPanel2 = New MetroFramework.Controls.MetroPanel()
        Me.MP_LASER = New MetroFramework.Controls.MetroPanel()
        Me.L_LASER = New MetroFramework.Controls.MetroLabel()
        Me.TLP_INNER = New System.Windows.Forms.TableLayoutPanel()
        Me.TG_AUTOCROP = New ToggleControl()
        Me.TG_LASER = New ToggleControl()
        Me.TG_AUTOSCAN = New ToggleControl()
        Me.TG_LED = New ToggleControl()
        Me.TG_FLASH = New ToggleControl()
        Me.TG_SOUND = New ToggleControl()
        Me.TLP_OUTER.SuspendLayout()
        Me.MetroPanel1.SuspendLayout()
        Me.MP_ORIENTATION.SuspendLayout()
        Me.MP_WHITEBALANCE.SuspendLayout()
        Me.MP_SOUND.SuspendLayout()
        Me.MP_FLASH.SuspendLayout()
        Me.MP_LED.SuspendLayout()
        Me.MP_DPI.SuspendLayout()
        Me.MP_COLORMODE.SuspendLayout()
        Me.MP_AUTOSCAN.SuspendLayout()
        Me.MP_AUTOCROP.SuspendLayout()
        Me.MP_LASER.SuspendLayout()
        Me.SuspendLayout()
        '
        'TLP_OUTER
        '
        Me.TLP_OUTER.ColumnCount = 1
        Me.TLP_OUTER.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_OUTER.Controls.Add(Me.MetroPanel1, 0, 1)
        Me.TLP_OUTER.Controls.Add(Me.TLP_INNER, 0, 0)
        Me.TLP_OUTER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_OUTER.Location = New System.Drawing.Point(0, 0)
        Me.TLP_OUTER.Name = "TLP_OUTER"
        Me.TLP_OUTER.RowCount = 2
        Me.TLP_OUTER.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_OUTER.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.TLP_OUTER.Size = New System.Drawing.Size(526, 435)
        Me.TLP_OUTER.TabIndex = 0
        '
        'MetroPanel1
        '
        Me.MetroPanel1.Controls.Add(Me.MP_ORIENTATION)
        Me.MetroPanel1.Controls.Add(Me.MP_WHITEBALANCE)
        Me.MetroPanel1.Controls.Add(Me.Panel1)
        Me.MetroPanel1.Controls.Add(Me.MP_SOUND)
        Me.MetroPanel1.Controls.Add(Me.MP_FLASH)
        Me.MetroPanel1.Controls.Add(Me.MP_LED)
        Me.MetroPanel1.Controls.Add(Me.MP_DPI)
        Me.MetroPanel1.Controls.Add(Me.MP_COLORMODE)
        Me.MetroPanel1.Controls.Add(Me.MP_AUTOSCAN)
        Me.MetroPanel1.Controls.Add(Me.MP_AUTOCROP)
        Me.MetroPanel1.Controls.Add(Me.MetroPanel2)
        Me.MetroPanel1.Controls.Add(Me.MP_LASER)
        Me.MetroPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MetroPanel1.HorizontalScrollbarBarColor = True
        Me.MetroPanel1.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel1.HorizontalScrollbarSize = 10
        Me.MetroPanel1.Location = New System.Drawing.Point(3, 138)
        Me.MetroPanel1.Name = "MetroPanel1"
        Me.MetroPanel1.Size = New System.Drawing.Size(520, 294)
        Me.MetroPanel1.TabIndex = 0
        Me.MetroPanel1.VerticalScrollbarBarColor = True
        Me.MetroPanel1.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel1.VerticalScrollbarSize = 10
        '
        'MP_ORIENTATION
        '
        Me.MP_ORIENTATION.Controls.Add(Me.CB_ORIENTATION)
        Me.MP_ORIENTATION.Controls.Add(Me.L_ORIENTATION)
        Me.MP_ORIENTATION.HorizontalScrollbarBarColor = True
        Me.MP_ORIENTATION.HorizontalScrollbarHighlightOnWheel = False
        Me.MP_ORIENTATION.HorizontalScrollbarSize = 10
        Me.MP_ORIENTATION.Location = New System.Drawing.Point(346, 112)
        Me.MP_ORIENTATION.Name = "MP_ORIENTATION"
        Me.MP_ORIENTATION.Size = New System.Drawing.Size(127, 54)
        Me.MP_ORIENTATION.TabIndex = 20
        Me.MP_ORIENTATION.VerticalScrollbarBarColor = True
        Me.MP_ORIENTATION.VerticalScrollbarHighlightOnWheel = False
        Me.MP_ORIENTATION.VerticalScrollbarSize = 10
        '
        'CB_ORIENTATION
        '
        Me.CB_ORIENTATION.FormattingEnabled = True
        Me.CB_ORIENTATION.ItemHeight = 23
        Me.CB_ORIENTATION.Items.AddRange(New Object() {"0°", "90°", "-90°"})
        Me.CB_ORIENTATION.Location = New System.Drawing.Point(3, 22)
        Me.CB_ORIENTATION.Name = "CB_ORIENTATION"
        Me.CB_ORIENTATION.Size = New System.Drawing.Size(121, 29)
        Me.CB_ORIENTATION.TabIndex = 6
        '
        'L_ORIENTATION
        '
        Me.L_ORIENTATION.AutoSize = True
        Me.L_ORIENTATION.Location = New System.Drawing.Point(0, 0)
        Me.L_ORIENTATION.Name = "L_ORIENTATION"
        Me.L_ORIENTATION.Size = New System.Drawing.Size(89, 19)
        Me.L_ORIENTATION.TabIndex = 7
        Me.L_ORIENTATION.Text = "Orientierung*"
        '
        'MP_WHITEBALANCE
        '
        Me.MP_WHITEBALANCE.Controls.Add(Me.CB_WHITEBALANCE)
        Me.MP_WHITEBALANCE.Controls.Add(Me.L_WHITE_BALANCE)
        Me.MP_WHITEBALANCE.HorizontalScrollbarBarColor = True
        Me.MP_WHITEBALANCE.HorizontalScrollbarHighlightOnWheel = False
        Me.MP_WHITEBALANCE.HorizontalScrollbarSize = 10
        Me.MP_WHITEBALANCE.Location = New System.Drawing.Point(140, 112)
        Me.MP_WHITEBALANCE.Name = "MP_WHITEBALANCE"
        Me.MP_WHITEBALANCE.Size = New System.Drawing.Size(176, 54)
        Me.MP_WHITEBALANCE.TabIndex = 19
        Me.MP_WHITEBALANCE.VerticalScrollbarBarColor = True
        Me.MP_WHITEBALANCE.VerticalScrollbarHighlightOnWheel = False
        Me.MP_WHITEBALANCE.VerticalScrollbarSize = 10
        '
        'CB_WHITEBALANCE
        '
        Me.CB_WHITEBALANCE.FormattingEnabled = True
        Me.CB_WHITEBALANCE.ItemHeight = 23
        Me.CB_WHITEBALANCE.Items.AddRange(New Object() {"weiße Seiten", "farbiges Papier", "farbige Formulare"})
        Me.CB_WHITEBALANCE.Location = New System.Drawing.Point(3, 22)
        Me.CB_WHITEBALANCE.Name = "CB_WHITEBALANCE"
        Me.CB_WHITEBALANCE.Size = New System.Drawing.Size(170, 29)
        Me.CB_WHITEBALANCE.TabIndex = 6
        '
        'L_WHITE_BALANCE
        '
        Me.L_WHITE_BALANCE.AutoSize = True
        Me.L_WHITE_BALANCE.Location = New System.Drawing.Point(0, 0)
        Me.L_WHITE_BALANCE.Name = "L_WHITE_BALANCE"
        Me.L_WHITE_BALANCE.Size = New System.Drawing.Size(117, 19)
        Me.L_WHITE_BALANCE.TabIndex = 7
        Me.L_WHITE_BALANCE.Text = "Farb-Kalibrierung*"
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(9, 172)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(200, 100)
        Me.Panel1.TabIndex = 18
        '
        'MP_SOUND
        '
        Me.MP_SOUND.Controls.Add(Me.TG_SOUND)
        Me.MP_SOUND.Controls.Add(Me.L_SOUND)
        Me.MP_SOUND.HorizontalScrollbarBarColor = True
        Me.MP_SOUND.HorizontalScrollbarHighlightOnWheel = False
        Me.MP_SOUND.HorizontalScrollbarSize = 10
        Me.MP_SOUND.Location = New System.Drawing.Point(390, 53)
        Me.MP_SOUND.Name = "MP_SOUND"
        Me.MP_SOUND.Size = New System.Drawing.Size(127, 44)
        Me.MP_SOUND.TabIndex = 17
        Me.MP_SOUND.VerticalScrollbarBarColor = True
        Me.MP_SOUND.VerticalScrollbarHighlightOnWheel = False
        Me.MP_SOUND.VerticalScrollbarSize = 10
        '
        'L_SOUND
        '
        Me.L_SOUND.AutoSize = True
        Me.L_SOUND.Location = New System.Drawing.Point(0, 0)
        Me.L_SOUND.Name = "L_SOUND"
        Me.L_SOUND.Size = New System.Drawing.Size(85, 19)
        Me.L_SOUND.TabIndex = 15
        Me.L_SOUND.Text = "Scan-Sound*"
        '
        'MP_FLASH
        '
        Me.MP_FLASH.Controls.Add(Me.TG_FLASH)
        Me.MP_FLASH.Controls.Add(Me.L_FLASH)
        Me.MP_FLASH.HorizontalScrollbarBarColor = True
        Me.MP_FLASH.HorizontalScrollbarHighlightOnWheel = False
        Me.MP_FLASH.HorizontalScrollbarSize = 10
        Me.MP_FLASH.Location = New System.Drawing.Point(260, 53)
        Me.MP_FLASH.Name = "MP_FLASH"
        Me.MP_FLASH.Size = New System.Drawing.Size(127, 44)
        Me.MP_FLASH.TabIndex = 16
        Me.MP_FLASH.VerticalScrollbarBarColor = True
        Me.MP_FLASH.VerticalScrollbarHighlightOnWheel = False
        Me.MP_FLASH.VerticalScrollbarSize = 10
        '
        'L_FLASH
        '
        Me.L_FLASH.AutoSize = True
        Me.L_FLASH.Location = New System.Drawing.Point(0, 0)
        Me.L_FLASH.Name = "L_FLASH"
        Me.L_FLASH.Size = New System.Drawing.Size(79, 19)
        Me.L_FLASH.TabIndex = 14
        Me.L_FLASH.Text = "PrimeFlash*"
        '
        'MP_LED
        '
        Me.MP_LED.BackColor = System.Drawing.SystemColors.Window
        Me.MP_LED.Controls.Add(Me.TG_LED)
        Me.MP_LED.Controls.Add(Me.L_LED)
        Me.MP_LED.Location = New System.Drawing.Point(136, 53)
        Me.MP_LED.Name = "MP_LED"
        Me.MP_LED.Size = New System.Drawing.Size(127, 44)
        Me.MP_LED.TabIndex = 15
        '
        'L_LED
        '
        Me.L_LED.AutoSize = True
        Me.L_LED.Location = New System.Drawing.Point(0, 0)
        Me.L_LED.Name = "L_LED"
        Me.L_LED.Size = New System.Drawing.Size(67, 19)
        Me.L_LED.TabIndex = 12
        Me.L_LED.Text = "LED Licht*"
        '
        'MP_DPI
        '
        Me.MP_DPI.Controls.Add(Me.CB_DPI)
        Me.MP_DPI.Controls.Add(Me.L_DPI)
        Me.MP_DPI.HorizontalScrollbarBarColor = True
        Me.MP_DPI.HorizontalScrollbarHighlightOnWheel = False
        Me.MP_DPI.HorizontalScrollbarSize = 10
        Me.MP_DPI.Location = New System.Drawing.Point(3, 112)
        Me.MP_DPI.Name = "MP_DPI"
        Me.MP_DPI.Size = New System.Drawing.Size(127, 54)
        Me.MP_DPI.TabIndex = 14
        Me.MP_DPI.VerticalScrollbarBarColor = True
        Me.MP_DPI.VerticalScrollbarHighlightOnWheel = False
        Me.MP_DPI.VerticalScrollbarSize = 10
        '
        'CB_DPI
        '
        Me.CB_DPI.FormattingEnabled = True
        Me.CB_DPI.ItemHeight = 23
        Me.CB_DPI.Items.AddRange(New Object() {"100 DPI", "200 DPI", "300 DPI"})
        Me.CB_DPI.Location = New System.Drawing.Point(3, 22)
        Me.CB_DPI.Name = "CB_DPI"
        Me.CB_DPI.Size = New System.Drawing.Size(121, 29)
        Me.CB_DPI.TabIndex = 6
        '
        'L_DPI
        '
        Me.L_DPI.AutoSize = True
        Me.L_DPI.Location = New System.Drawing.Point(0, 0)
        Me.L_DPI.Name = "L_DPI"
        Me.L_DPI.Size = New System.Drawing.Size(106, 19)
        Me.L_DPI.TabIndex = 7
        Me.L_DPI.Text = "Scan-Auflösung*"
        '
        'MP_COLORMODE
        '
        Me.MP_COLORMODE.Controls.Add(Me.L_COLOR_MODE)
        Me.MP_COLORMODE.Controls.Add(Me.CB_COLOR_MODE)
        Me.MP_COLORMODE.HorizontalScrollbarBarColor = True
        Me.MP_COLORMODE.HorizontalScrollbarHighlightOnWheel = False
        Me.MP_COLORMODE.HorizontalScrollbarSize = 10
        Me.MP_COLORMODE.Location = New System.Drawing.Point(3, 53)
        Me.MP_COLORMODE.Name = "MP_COLORMODE"
        Me.MP_COLORMODE.Size = New System.Drawing.Size(127, 53)
        Me.MP_COLORMODE.TabIndex = 13
        Me.MP_COLORMODE.VerticalScrollbarBarColor = True
        Me.MP_COLORMODE.VerticalScrollbarHighlightOnWheel = False
        Me.MP_COLORMODE.VerticalScrollbarSize = 10
        '
        'L_COLOR_MODE
        '
        Me.L_COLOR_MODE.AutoSize = True
        Me.L_COLOR_MODE.Location = New System.Drawing.Point(3, 0)
        Me.L_COLOR_MODE.Name = "L_COLOR_MODE"
        Me.L_COLOR_MODE.Size = New System.Drawing.Size(88, 19)
        Me.L_COLOR_MODE.TabIndex = 3
        Me.L_COLOR_MODE.Text = "Scan-Modus*"
        '
        'CB_COLOR_MODE
        '
        Me.CB_COLOR_MODE.FormattingEnabled = True
        Me.CB_COLOR_MODE.ItemHeight = 23
        Me.CB_COLOR_MODE.Items.AddRange(New Object() {"Farbe", "Graustufen", "Schwarz-Weiß"})
        Me.CB_COLOR_MODE.Location = New System.Drawing.Point(3, 22)
        Me.CB_COLOR_MODE.Name = "CB_COLOR_MODE"
        Me.CB_COLOR_MODE.Size = New System.Drawing.Size(121, 29)
        Me.CB_COLOR_MODE.TabIndex = 2
        '
        'MP_AUTOSCAN
        '
        Me.MP_AUTOSCAN.Controls.Add(Me.TG_AUTOSCAN)
        Me.MP_AUTOSCAN.Controls.Add(Me.L_AUTOSCAN)
        Me.MP_AUTOSCAN.HorizontalScrollbarBarColor = True
        Me.MP_AUTOSCAN.HorizontalScrollbarHighlightOnWheel = False
        Me.MP_AUTOSCAN.HorizontalScrollbarSize = 10
        Me.MP_AUTOSCAN.Location = New System.Drawing.Point(269, 3)
        Me.MP_AUTOSCAN.Name = "MP_AUTOSCAN"
        Me.MP_AUTOSCAN.Size = New System.Drawing.Size(127, 44)
        Me.MP_AUTOSCAN.TabIndex = 12
        Me.MP_AUTOSCAN.VerticalScrollbarBarColor = True
        Me.MP_AUTOSCAN.VerticalScrollbarHighlightOnWheel = False
        Me.MP_AUTOSCAN.VerticalScrollbarSize = 10
        '
        'L_AUTOSCAN
        '
        Me.L_AUTOSCAN.AutoSize = True
        Me.L_AUTOSCAN.Location = New System.Drawing.Point(0, 0)
        Me.L_AUTOSCAN.Name = "L_AUTOSCAN"
        Me.L_AUTOSCAN.Size = New System.Drawing.Size(76, 19)
        Me.L_AUTOSCAN.TabIndex = 16
        Me.L_AUTOSCAN.Text = "Auto-Scan*"
        '
        'MP_AUTOCROP
        '
        Me.MP_AUTOCROP.Controls.Add(Me.TG_AUTOCROP)
        Me.MP_AUTOCROP.Controls.Add(Me.L_AUTOCROP)
        Me.MP_AUTOCROP.HorizontalScrollbarBarColor = True
        Me.MP_AUTOCROP.HorizontalScrollbarHighlightOnWheel = False
        Me.MP_AUTOCROP.HorizontalScrollbarSize = 10
        Me.MP_AUTOCROP.Location = New System.Drawing.Point(136, 3)
        Me.MP_AUTOCROP.Name = "MP_AUTOCROP"
        Me.MP_AUTOCROP.Size = New System.Drawing.Size(127, 44)
        Me.MP_AUTOCROP.TabIndex = 11
        Me.MP_AUTOCROP.VerticalScrollbarBarColor = True
        Me.MP_AUTOCROP.VerticalScrollbarHighlightOnWheel = False
        Me.MP_AUTOCROP.VerticalScrollbarSize = 10
        '
        'L_AUTOCROP
        '
        Me.L_AUTOCROP.AutoSize = True
        Me.L_AUTOCROP.Location = New System.Drawing.Point(0, 0)
        Me.L_AUTOCROP.Name = "L_AUTOCROP"
        Me.L_AUTOCROP.Size = New System.Drawing.Size(113, 19)
        Me.L_AUTOCROP.TabIndex = 18
        Me.L_AUTOCROP.Text = "Autom. Zuschnitt*"
        '
        'MetroPanel2
        '
        Me.MetroPanel2.HorizontalScrollbarBarColor = True
        Me.MetroPanel2.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroPanel2.HorizontalScrollbarSize = 10
        Me.MetroPanel2.Location = New System.Drawing.Point(317, 191)
        Me.MetroPanel2.Name = "MetroPanel2"
        Me.MetroPanel2.Size = New System.Drawing.Size(200, 100)
        Me.MetroPanel2.TabIndex = 10
        Me.MetroPanel2.VerticalScrollbarBarColor = True
        Me.MetroPanel2.VerticalScrollbarHighlightOnWheel = False
        Me.MetroPanel2.VerticalScrollbarSize = 10
        '
        'MP_LASER
        '
        Me.MP_LASER.Controls.Add(Me.TG_LASER)
        Me.MP_LASER.Controls.Add(Me.L_LASER)
        Me.MP_LASER.HorizontalScrollbarBarColor = True
        Me.MP_LASER.HorizontalScrollbarHighlightOnWheel = False
        Me.MP_LASER.HorizontalScrollbarSize = 10
        Me.MP_LASER.Location = New System.Drawing.Point(3, 3)
        Me.MP_LASER.Name = "MP_LASER"
        Me.MP_LASER.Size = New System.Drawing.Size(127, 44)
        Me.MP_LASER.TabIndex = 9
        Me.MP_LASER.VerticalScrollbarBarColor = True
        Me.MP_LASER.VerticalScrollbarHighlightOnWheel = False
        Me.MP_LASER.VerticalScrollbarSize = 10
        '
        'L_LASER
        '
        Me.L_LASER.AutoSize = True
        Me.L_LASER.Location = New System.Drawing.Point(0, 0)
        Me.L_LASER.Name = "L_LASER"
        Me.L_LASER.Size = New System.Drawing.Size(99, 19)
        Me.L_LASER.TabIndex = 8
        Me.L_LASER.Text = "Laserprojektor*"
        '
        'TLP_INNER
        '
        Me.TLP_INNER.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TLP_INNER.ColumnCount = 1
        Me.TLP_INNER.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_INNER.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP_INNER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLP_INNER.Location = New System.Drawing.Point(3, 3)
        Me.TLP_INNER.Name = "TLP_INNER"
        Me.TLP_INNER.RowCount = 1
        Me.TLP_INNER.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP_INNER.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 129.0!))
        Me.TLP_INNER.Size = New System.Drawing.Size(520, 129)
        Me.TLP_INNER.TabIndex = 1
        '
        'TG_AUTOCROP
        '
        Me.TG_AUTOCROP.Checked = False
        Me.TG_AUTOCROP.Location = New System.Drawing.Point(3, 26)
        Me.TG_AUTOCROP.Name = "TG_AUTOCROP"
        Me.TG_AUTOCROP.Size = New System.Drawing.Size(80, 20)
        Me.TG_AUTOCROP.TabIndex = 19
        '
        'TG_LASER
        '
        Me.TG_LASER.Checked = False
        Me.TG_LASER.Location = New System.Drawing.Point(3, 26)
        Me.TG_LASER.Name = "TG_LASER"
        Me.TG_LASER.Size = New System.Drawing.Size(80, 20)
        Me.TG_LASER.TabIndex = 20
        '
        'TG_AUTOSCAN
        '
        Me.TG_AUTOSCAN.Checked = False
        Me.TG_AUTOSCAN.Location = New System.Drawing.Point(3, 26)
        Me.TG_AUTOSCAN.Name = "TG_AUTOSCAN"
        Me.TG_AUTOSCAN.Size = New System.Drawing.Size(80, 20)
        Me.TG_AUTOSCAN.TabIndex = 20
        '
        'TG_LED
        '
        Me.TG_LED.Checked = False
        Me.TG_LED.Location = New System.Drawing.Point(3, 26)
        Me.TG_LED.Name = "TG_LED"
        Me.TG_LED.Size = New System.Drawing.Size(80, 20)
        Me.TG_LED.TabIndex = 20
        '
        'TG_FLASH
        '
        Me.TG_FLASH.Checked = False
        Me.TG_FLASH.Location = New System.Drawing.Point(3, 26)
        Me.TG_FLASH.Name = "TG_FLASH"
        Me.TG_FLASH.Size = New System.Drawing.Size(80, 20)
        Me.TG_FLASH.TabIndex = 21
        '
        'TG_SOUND
        '
        Me.TG_SOUND.Checked = False
        Me.TG_SOUND.Location = New System.Drawing.Point(3, 26)
        Me.TG_SOUND.Name = "TG_SOUND"
        Me.TG_SOUND.Size = New System.Drawing.Size(80, 20)
        Me.TG_SOUND.TabIndex = 22
        '
        'MainControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TLP_OUTER)
        Me.Name = "MainControl"
        Me.Size = New System.Drawing.Size(526, 435)
        Me.TLP_OUTER.ResumeLayout(False)
        Me.MetroPanel1.ResumeLayout(False)
        Me.MP_ORIENTATION.ResumeLayout(False)
        Me.MP_ORIENTATION.PerformLayout()
        Me.MP_WHITEBALANCE.ResumeLayout(False)
        Me.MP_WHITEBALANCE.PerformLayout()
        Me.MP_SOUND.ResumeLayout(False)
        Me.MP_SOUND.PerformLayout()
        Me.MP_FLASH.ResumeLayout(False)
        Me.MP_FLASH.PerformLayout()
        Me.MP_LED.ResumeLayout(False)
        Me.MP_LED.PerformLayout()
        Me.MP_DPI.ResumeLayout(False)
        Me.MP_DPI.PerformLayout()
        Me.MP_COLORMODE.ResumeLayout(False)
        Me.MP_COLORMODE.PerformLayout()
        Me.MP_AUTOSCAN.ResumeLayout(False)
        Me.MP_AUTOSCAN.PerformLayout()
        Me.MP_AUTOCROP.ResumeLayout(False)
        Me.MP_AUTOCROP.PerformLayout()
        Me.MP_LASER.ResumeLayout(False)
        Me.MP_LASER.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TLP_OUTER As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MetroPanel1 As MetroFramework.Controls.MetroPanel
    Friend WithEvents TLP_INNER As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents L_LASER As MetroFramework.Controls.MetroLabel
    Friend WithEvents MP_LASER As MetroFramework.Controls.MetroPanel
    Friend WithEvents MP_AUTOCROP As MetroFramework.Controls.MetroPanel
    Friend WithEvents MetroPanel2 As MetroFramework.Controls.MetroPanel
    Friend WithEvents L_AUTOCROP As MetroFramework.Controls.MetroLabel
    Friend WithEvents MP_AUTOSCAN As MetroFramework.Controls.MetroPanel
    Friend WithEvents L_AUTOSCAN As MetroFramework.Controls.MetroLabel
    Friend WithEvents MP_COLORMODE As MetroFramework.Controls.MetroPanel
    Friend WithEvents L_COLOR_MODE As MetroFramework.Controls.MetroLabel
    Friend WithEvents CB_COLOR_MODE As MetroFramework.Controls.MetroComboBox
    Friend WithEvents MP_DPI As MetroFramework.Controls.MetroPanel
    Friend WithEvents CB_DPI As MetroFramework.Controls.MetroComboBox
    Friend WithEvents L_DPI As MetroFramework.Controls.MetroLabel
    Friend WithEvents MP_LED As System.Windows.Forms.Panel
    Friend WithEvents L_LED As MetroFramework.Controls.MetroLabel
    Friend WithEvents MP_FLASH As MetroFramework.Controls.MetroPanel
    Friend WithEvents L_FLASH As MetroFramework.Controls.MetroLabel
    Friend WithEvents MP_SOUND As MetroFramework.Controls.MetroPanel
    Friend WithEvents L_SOUND As MetroFramework.Controls.MetroLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MP_WHITEBALANCE As MetroFramework.Controls.MetroPanel
    Friend WithEvents CB_WHITEBALANCE As MetroFramework.Controls.MetroComboBox
    Friend WithEvents L_WHITE_BALANCE As MetroFramework.Controls.MetroLabel
    Friend WithEvents MP_ORIENTATION As MetroFramework.Controls.MetroPanel
    Friend WithEvents CB_ORIENTATION As MetroFramework.Controls.MetroComboBox
    Friend WithEvents L_ORIENTATION As MetroFramework.Controls.MetroLabel
    Friend WithEvents TG_AUTOCROP As JustScan.ToggleControl
    Friend WithEvents TG_LASER As JustScan.ToggleControl
    Friend WithEvents TG_AUTOSCAN As JustScan.ToggleControl
    Friend WithEvents TG_LED As JustScan.ToggleControl
    Friend WithEvents TG_FLASH As JustScan.ToggleControl
    Friend WithEvents TG_SOUND As JustScan.ToggleControl

End Class
