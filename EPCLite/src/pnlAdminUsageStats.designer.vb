<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlAdminUsageStats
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
        Me.CtlGenericGrid1 = New EPCLite.ctlGenericGrid()
        Me.btnExport = New DevExpress.XtraEditors.SimpleButton()
        Me.btnRefresh = New DevExpress.XtraEditors.SimpleButton()
        Me.lblTimeScale = New DevExpress.XtraEditors.LabelControl()
        Me.lcTimeScale = New DevExpress.XtraEditors.LookUpEdit()
        CType(Me.lcTimeScale.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CtlGenericGrid1
        '
        Me.CtlGenericGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlGenericGrid1.HiddenColumns = New String() {"aa", "ZgUserGuid"}
        Me.CtlGenericGrid1.Location = New System.Drawing.Point(3, 29)
        Me.CtlGenericGrid1.Name = "CtlGenericGrid1"
        Me.CtlGenericGrid1.ShowNumberingIndicator = True
        Me.CtlGenericGrid1.Size = New System.Drawing.Size(589, 359)
        Me.CtlGenericGrid1.TabIndex = 3
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.Location = New System.Drawing.Point(517, 394)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(75, 23)
        Me.btnExport.TabIndex = 5
        Me.btnExport.Text = "Export"
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Location = New System.Drawing.Point(3, 394)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 4
        Me.btnRefresh.Text = "Refresh"
        '
        'lblTimeScale
        '
        Me.lblTimeScale.Location = New System.Drawing.Point(12, 6)
        Me.lblTimeScale.Name = "lblTimeScale"
        Me.lblTimeScale.Size = New System.Drawing.Size(47, 13)
        Me.lblTimeScale.TabIndex = 6
        Me.lblTimeScale.Text = "TimeScale"
        '
        'lcTimeScale
        '
        Me.lcTimeScale.Location = New System.Drawing.Point(126, 3)
        Me.lcTimeScale.Name = "lcTimeScale"
        Me.lcTimeScale.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lcTimeScale.Size = New System.Drawing.Size(165, 20)
        Me.lcTimeScale.TabIndex = 7
        '
        'pnlAdminUsageStats
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcTimeScale)
        Me.Controls.Add(Me.lblTimeScale)
        Me.Controls.Add(Me.CtlGenericGrid1)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnRefresh)
        Me.Name = "pnlAdminUsageStats"
        Me.Size = New System.Drawing.Size(595, 420)
        CType(Me.lcTimeScale.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CtlGenericGrid1 As EPCLite.ctlGenericGrid
    Friend WithEvents btnExport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnRefresh As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblTimeScale As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lcTimeScale As DevExpress.XtraEditors.LookUpEdit

End Class
