<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlSceyeLicense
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
        Me.PanelSceyeSetup = New System.Windows.Forms.Panel()
        Me.PanelSceyeSetupInner = New System.Windows.Forms.Panel()
        Me.PanelSceyeSetup.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelSceyeSetup
        '
        Me.PanelSceyeSetup.BackColor = System.Drawing.Color.Transparent
        Me.PanelSceyeSetup.Controls.Add(Me.PanelSceyeSetupInner)
        Me.PanelSceyeSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelSceyeSetup.Location = New System.Drawing.Point(0, 0)
        Me.PanelSceyeSetup.Name = "PanelSceyeSetup"
        Me.PanelSceyeSetup.Size = New System.Drawing.Size(581, 487)
        Me.PanelSceyeSetup.TabIndex = 1
        '
        'PanelSceyeSetupInner
        '
        Me.PanelSceyeSetupInner.BackColor = System.Drawing.Color.Transparent
        Me.PanelSceyeSetupInner.Location = New System.Drawing.Point(90, 43)
        Me.PanelSceyeSetupInner.Name = "PanelSceyeSetupInner"
        Me.PanelSceyeSetupInner.Size = New System.Drawing.Size(400, 400)
        Me.PanelSceyeSetupInner.TabIndex = 0
        '
        'ctrlSceyeLicense
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelSceyeSetup)
        Me.Name = "ctrlSceyeLicense"
        Me.Size = New System.Drawing.Size(581, 487)
        Me.PanelSceyeSetup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelSceyeSetup As Panel
    Friend WithEvents PanelSceyeSetupInner As Panel
End Class
