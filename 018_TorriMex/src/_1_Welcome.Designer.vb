<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class _1_Welcome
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(_1_Welcome))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TB1 = New System.Windows.Forms.TextBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TB2 = New System.Windows.Forms.TextBox()
        Me.TB3 = New System.Windows.Forms.TextBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.TimerKeyboard = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(71, 228)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(308, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Willkommen zu landator Docs&&Pages"
        '
        'TB1
        '
        Me.TB1.BackColor = System.Drawing.Color.White
        Me.TB1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TB1.Enabled = False
        Me.TB1.ForeColor = System.Drawing.Color.Gray
        Me.TB1.Location = New System.Drawing.Point(126, 163)
        Me.TB1.Multiline = True
        Me.TB1.Name = "TB1"
        Me.TB1.Size = New System.Drawing.Size(217, 44)
        Me.TB1.TabIndex = 2
        Me.TB1.Text = "Bitte wählen Sie Ihre bevorzugte Sprache:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please select your favori" & _
    "te language:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"German", "English", "French"})
        Me.ComboBox1.Location = New System.Drawing.Point(349, 166)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(158, 21)
        Me.ComboBox1.TabIndex = 3
        '
        'TB2
        '
        Me.TB2.BackColor = System.Drawing.Color.White
        Me.TB2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TB2.Location = New System.Drawing.Point(75, 264)
        Me.TB2.Multiline = True
        Me.TB2.Name = "TB2"
        Me.TB2.ReadOnly = True
        Me.TB2.Size = New System.Drawing.Size(538, 40)
        Me.TB2.TabIndex = 4
        Me.TB2.Text = "In den nachfolgenden Schritten werden alle Grundeinstellungen für Ihre landator vorg" & _
    "enommen und Sie erhalten eine kurze Enführung in die Anwendung landator Docs&&Pages" & _
    "."
        '
        'TB3
        '
        Me.TB3.BackColor = System.Drawing.Color.White
        Me.TB3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TB3.Location = New System.Drawing.Point(75, 303)
        Me.TB3.Multiline = True
        Me.TB3.Name = "TB3"
        Me.TB3.ReadOnly = True
        Me.TB3.Size = New System.Drawing.Size(538, 40)
        Me.TB3.TabIndex = 5
        Me.TB3.Text = "Darüber hinaus finden Sie unter der Onlinehilfe unter dem nachfolgenden Link jede" & _
    "rzeit weitere Informationen sowie Tipps und Tricks."
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(274, 355)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(150, 13)
        Me.LinkLabel1.TabIndex = 6
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.manual.docs.example/"
        '
        'TimerKeyboard
        '
        Me.TimerKeyboard.Interval = 10
        '
        '_1_Welcome
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.TB3)
        Me.Controls.Add(Me.TB2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "_1_Welcome"
        Me.Size = New System.Drawing.Size(700, 400)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TB1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TB2 As System.Windows.Forms.TextBox
    Friend WithEvents TB3 As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents TimerKeyboard As System.Windows.Forms.Timer
End Class
