<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlItemDetails
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        Me.pnlPanelHost = New DevExpress.XtraEditors.PanelControl()
        Me.lstPanels = New DevExpress.XtraEditors.ListBoxControl()
        CType(Me.pnlPanelHost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstPanels, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlPanelHost
        '
        Me.pnlPanelHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPanelHost.Location = New System.Drawing.Point(158, 0)
        Me.pnlPanelHost.Name = "pnlPanelHost"
        Me.pnlPanelHost.Size = New System.Drawing.Size(513, 363)
        Me.pnlPanelHost.TabIndex = 3
        '
        'lstPanels
        '
        Me.lstPanels.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.lstPanels.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lstPanels.Appearance.Options.UseFont = True
        Me.lstPanels.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstPanels.ItemHeight = 30
        Me.lstPanels.Items.AddRange(New Object() {"Availability", "Applications", "CrossRefs", "EditBasicInfo"})
        Me.lstPanels.Location = New System.Drawing.Point(0, 0)
        Me.lstPanels.Name = "lstPanels"
        Me.lstPanels.Size = New System.Drawing.Size(158, 363)
        Me.lstPanels.TabIndex = 2
        '
        'ctlItemDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlPanelHost)
        Me.Controls.Add(Me.lstPanels)
        Me.Name = "ctlItemDetails"
        Me.Size = New System.Drawing.Size(671, 363)
        CType(Me.pnlPanelHost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstPanels, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlPanelHost As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lstPanels As DevExpress.XtraEditors.ListBoxControl
End Class
