<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Cam
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CamControl1 = New brinotra.CamControl()
        Me.SuspendLayout()
        '
        'CamControl1
        '
        Me.CamControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.CamControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CamControl1.Location = New System.Drawing.Point(0, 0)
        Me.CamControl1.Name = "CamControl1"
        Me.CamControl1.Size = New System.Drawing.Size(633, 635)
        Me.CamControl1.TabIndex = 0
        '
        'Cam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CamControl1)
        Me.Name = "Cam"
        Me.Size = New System.Drawing.Size(633, 635)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CamControl1 As brinotra.CamControl

End Class
