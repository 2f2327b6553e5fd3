<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmApplicationIntro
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmApplicationIntro))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TB_Setup = New System.Windows.Forms.TabControl()
        Me.TP_Welcome = New System.Windows.Forms.TabPage()
        Me.TP_Setup = New System.Windows.Forms.TabPage()
        Me.PanelLandatorSetup = New System.Windows.Forms.Panel()
        Me.PanelLandatorSetupInner = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TP_landator = New System.Windows.Forms.TabPage()
        Me.TP_Docs = New System.Windows.Forms.TabPage()
        Me.TP_Pages = New System.Windows.Forms.TabPage()
        Me.TP_Export = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ButtonBack = New System.Windows.Forms.Button()
        Me.ButtonNext = New System.Windows.Forms.Button()
        Me._3_landator1 = New TorriMex._3_landator()
        Me._4_Docs1 = New TorriMex._4_Docs()
        Me._5_Pages1 = New TorriMex._5_Pages()
        Me._6_Export1 = New TorriMex._6_Export()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TB_Setup.SuspendLayout()
        Me.TP_Setup.SuspendLayout()
        Me.PanelLandatorSetup.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP_landator.SuspendLayout()
        Me.TP_Docs.SuspendLayout()
        Me.TP_Pages.SuspendLayout()
        Me.TP_Export.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TB_Setup, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(724, 481)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'TB_Setup
        '
        Me.TB_Setup.Controls.Add(Me.TP_Welcome)
        Me.TB_Setup.Controls.Add(Me.TP_Setup)
        Me.TB_Setup.Controls.Add(Me.TP_landator)
        Me.TB_Setup.Controls.Add(Me.TP_Docs)
        Me.TB_Setup.Controls.Add(Me.TP_Pages)
        Me.TB_Setup.Controls.Add(Me.TP_Export)
        Me.TB_Setup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TB_Setup.Location = New System.Drawing.Point(3, 3)
        Me.TB_Setup.Name = "TB_Setup"
        Me.TB_Setup.SelectedIndex = 0
        Me.TB_Setup.Size = New System.Drawing.Size(718, 435)
        Me.TB_Setup.TabIndex = 0
        '
        'TP_Welcome
        '
        Me.TP_Welcome.Location = New System.Drawing.Point(4, 22)
        Me.TP_Welcome.Name = "TP_Welcome"
        Me.TP_Welcome.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_Welcome.Size = New System.Drawing.Size(710, 409)
        Me.TP_Welcome.TabIndex = 0
        Me.TP_Welcome.Text = "Welcome"
        Me.TP_Welcome.UseVisualStyleBackColor = True
        '
        'TP_Setup
        '
        Me.TP_Setup.Controls.Add(Me.PanelLandatorSetup)
        Me.TP_Setup.Location = New System.Drawing.Point(4, 22)
        Me.TP_Setup.Name = "TP_Setup"
        Me.TP_Setup.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_Setup.Size = New System.Drawing.Size(710, 409)
        Me.TP_Setup.TabIndex = 1
        Me.TP_Setup.Text = "Setup"
        Me.TP_Setup.UseVisualStyleBackColor = True
        '
        'PanelLandatorSetup
        '
        Me.PanelLandatorSetup.Controls.Add(Me.PanelLandatorSetupInner)
        Me.PanelLandatorSetup.Controls.Add(Me.PictureBox1)
        Me.PanelLandatorSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelLandatorSetup.Location = New System.Drawing.Point(3, 3)
        Me.PanelLandatorSetup.Name = "PanelLandatorSetup"
        Me.PanelLandatorSetup.Size = New System.Drawing.Size(704, 403)
        Me.PanelLandatorSetup.TabIndex = 0
        '
        'PanelLandatorSetupInner
        '
        Me.PanelLandatorSetupInner.Location = New System.Drawing.Point(300, 0)
        Me.PanelLandatorSetupInner.Name = "PanelLandatorSetupInner"
        Me.PanelLandatorSetupInner.Size = New System.Drawing.Size(400, 400)
        Me.PanelLandatorSetupInner.TabIndex = 8
        '
        'PictureBox1
        '
        Me.PictureBox1.ErrorImage = Nothing
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(44, 46)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(242, 311)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'TP_landator
        '
        Me.TP_landator.Controls.Add(Me._3_landator1)
        Me.TP_landator.Location = New System.Drawing.Point(4, 22)
        Me.TP_landator.Name = "TP_landator"
        Me.TP_landator.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_landator.Size = New System.Drawing.Size(710, 409)
        Me.TP_landator.TabIndex = 2
        Me.TP_landator.Text = "landator"
        Me.TP_landator.UseVisualStyleBackColor = True
        '
        'TP_Docs
        '
        Me.TP_Docs.Controls.Add(Me._4_Docs1)
        Me.TP_Docs.Location = New System.Drawing.Point(4, 22)
        Me.TP_Docs.Name = "TP_Docs"
        Me.TP_Docs.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_Docs.Size = New System.Drawing.Size(710, 409)
        Me.TP_Docs.TabIndex = 3
        Me.TP_Docs.Text = "Docs"
        Me.TP_Docs.UseVisualStyleBackColor = True
        '
        'TP_Pages
        '
        Me.TP_Pages.Controls.Add(Me._5_Pages1)
        Me.TP_Pages.Location = New System.Drawing.Point(4, 22)
        Me.TP_Pages.Name = "TP_Pages"
        Me.TP_Pages.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_Pages.Size = New System.Drawing.Size(710, 409)
        Me.TP_Pages.TabIndex = 4
        Me.TP_Pages.Text = "Pages"
        Me.TP_Pages.UseVisualStyleBackColor = True
        '
        'TP_Export
        '
        Me.TP_Export.Controls.Add(Me._6_Export1)
        Me.TP_Export.Location = New System.Drawing.Point(4, 22)
        Me.TP_Export.Name = "TP_Export"
        Me.TP_Export.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_Export.Size = New System.Drawing.Size(710, 409)
        Me.TP_Export.TabIndex = 5
        Me.TP_Export.Text = "Export"
        Me.TP_Export.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 5
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonBack, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonNext, 3, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 444)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(718, 34)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'ButtonBack
        '
        Me.ButtonBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonBack.Location = New System.Drawing.Point(23, 3)
        Me.ButtonBack.Name = "ButtonBack"
        Me.ButtonBack.Size = New System.Drawing.Size(74, 28)
        Me.ButtonBack.TabIndex = 1
        Me.ButtonBack.Text = "Zurück"
        Me.ButtonBack.UseVisualStyleBackColor = True
        '
        'ButtonNext
        '
        Me.ButtonNext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonNext.Location = New System.Drawing.Point(621, 3)
        Me.ButtonNext.Name = "ButtonNext"
        Me.ButtonNext.Size = New System.Drawing.Size(74, 28)
        Me.ButtonNext.TabIndex = 0
        Me.ButtonNext.Text = "Weiter"
        Me.ButtonNext.UseVisualStyleBackColor = True
        '
        '_3_landator1
        '
        Me._3_landator1.BackColor = System.Drawing.Color.White
        Me._3_landator1.Location = New System.Drawing.Point(6, 6)
        Me._3_landator1.Name = "_3_landator1"
        Me._3_landator1.Size = New System.Drawing.Size(700, 400)
        Me._3_landator1.TabIndex = 0
        '
        '_4_Docs1
        '
        Me._4_Docs1.BackColor = System.Drawing.Color.White
        Me._4_Docs1.Location = New System.Drawing.Point(5, 3)
        Me._4_Docs1.Name = "_4_Docs1"
        Me._4_Docs1.Size = New System.Drawing.Size(700, 400)
        Me._4_Docs1.TabIndex = 0
        '
        '_5_Pages1
        '
        Me._5_Pages1.BackColor = System.Drawing.Color.White
        Me._5_Pages1.Location = New System.Drawing.Point(5, 6)
        Me._5_Pages1.Name = "_5_Pages1"
        Me._5_Pages1.Size = New System.Drawing.Size(700, 400)
        Me._5_Pages1.TabIndex = 0
        '
        '_6_Export1
        '
        Me._6_Export1.BackColor = System.Drawing.Color.White
        Me._6_Export1.Location = New System.Drawing.Point(5, 6)
        Me._6_Export1.Name = "_6_Export1"
        Me._6_Export1.Size = New System.Drawing.Size(700, 400)
        Me._6_Export1.TabIndex = 0
        '
        'frmApplicationIntro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(724, 481)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(740, 520)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(740, 520)
        Me.Name = "frmApplicationIntro"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "landator Docs&Pages - First Steps"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TB_Setup.ResumeLayout(False)
        Me.TP_Setup.ResumeLayout(False)
        Me.PanelLandatorSetup.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP_landator.ResumeLayout(False)
        Me.TP_Docs.ResumeLayout(False)
        Me.TP_Pages.ResumeLayout(False)
        Me.TP_Export.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TB_Setup As TabControl
    Friend WithEvents TP_Setup As TabPage
    Friend WithEvents TP_landator As TabPage
    Friend WithEvents TP_Docs As TabPage
    Friend WithEvents TP_Pages As TabPage
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents ButtonBack As Button
    Friend WithEvents ButtonNext As Button
    Friend WithEvents TP_Welcome As TabPage
    Friend WithEvents _3_landator1 As _3_landator
    Friend WithEvents _4_Docs1 As _4_Docs
    Friend WithEvents _5_Pages1 As _5_Pages
    Friend WithEvents TP_Export As TabPage
    Friend WithEvents _6_Export1 As _6_Export
    Friend WithEvents PanelLandatorSetup As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PanelLandatorSetupInner As Panel
End Class
