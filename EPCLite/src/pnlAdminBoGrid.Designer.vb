<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlAdminBoGrid
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.BoGrid1 = New EPCLite.boGrid()
        Me.SuspendLayout()
        '
        'BoGrid1
        '
        Me.BoGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BoGrid1.Location = New System.Drawing.Point(0, 0)
        Me.BoGrid1.Name = "BoGrid1"
        Me.BoGrid1.ShowButtons = True
        Me.BoGrid1.Size = New System.Drawing.Size(707, 397)
        Me.BoGrid1.TabIndex = 0
        '
        'pnlAdminBoGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BoGrid1)
        Me.Name = "pnlAdminBoGrid"
        Me.Size = New System.Drawing.Size(707, 397)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BoGrid1 As EPCLite.boGrid
End Class
