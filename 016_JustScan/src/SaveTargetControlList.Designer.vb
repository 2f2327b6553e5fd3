<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaveTargetControlList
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
        Me.TB_MAIN = New System.Windows.Forms.TableLayoutPanel()
        Me.SuspendLayout()
        '
        'TB_MAIN
        '
        Me.TB_MAIN.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.TB_MAIN.ColumnCount = 1
        Me.TB_MAIN.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TB_MAIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TB_MAIN.Location = New System.Drawing.Point(0, 0)
        Me.TB_MAIN.Margin = New System.Windows.Forms.Padding(0)
        Me.TB_MAIN.Name = "TB_MAIN"
        Me.TB_MAIN.RowCount = 1
        Me.TB_MAIN.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TB_MAIN.Size = New System.Drawing.Size(605, 460)
        Me.TB_MAIN.TabIndex = 0
        '
        'SaveTargetControlList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Controls.Add(Me.TB_MAIN)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "SaveTargetControlList"
        Me.Size = New System.Drawing.Size(605, 460)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TB_MAIN As System.Windows.Forms.TableLayoutPanel

End Class
