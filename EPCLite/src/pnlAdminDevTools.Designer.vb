<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlAdminDevTools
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
        Me.btnClearCache = New DevExpress.XtraEditors.SimpleButton()
        Me.lblSkins = New DevExpress.XtraEditors.LabelControl()
        Me.cboSkin = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.btnColorSwatces = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.cboSkin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClearCache
        '
        Me.btnClearCache.Location = New System.Drawing.Point(3, 82)
        Me.btnClearCache.Name = "btnClearCache"
        Me.btnClearCache.Size = New System.Drawing.Size(200, 23)
        Me.btnClearCache.TabIndex = 8
        Me.btnClearCache.Text = "Clear Cache"
        '
        'lblSkins
        '
        Me.lblSkins.Location = New System.Drawing.Point(3, 3)
        Me.lblSkins.Name = "lblSkins"
        Me.lblSkins.Size = New System.Drawing.Size(19, 13)
        Me.lblSkins.TabIndex = 7
        Me.lblSkins.Text = "Skin"
        '
        'cboSkin
        '
        Me.cboSkin.EditValue = ""
        Me.cboSkin.Location = New System.Drawing.Point(3, 22)
        Me.cboSkin.Name = "cboSkin"
        Me.cboSkin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboSkin.Properties.Sorted = True
        Me.cboSkin.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboSkin.Size = New System.Drawing.Size(200, 20)
        Me.cboSkin.TabIndex = 6
        '
        'btnColorSwatces
        '
        Me.btnColorSwatces.Location = New System.Drawing.Point(3, 48)
        Me.btnColorSwatces.Name = "btnColorSwatces"
        Me.btnColorSwatces.Size = New System.Drawing.Size(200, 23)
        Me.btnColorSwatces.TabIndex = 9
        Me.btnColorSwatces.Text = "Color Swatces"
        '
        'pnlAdminDevTools
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnColorSwatces)
        Me.Controls.Add(Me.btnClearCache)
        Me.Controls.Add(Me.lblSkins)
        Me.Controls.Add(Me.cboSkin)
        Me.Name = "pnlAdminDevTools"
        Me.Size = New System.Drawing.Size(442, 244)
        CType(Me.cboSkin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClearCache As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblSkins As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cboSkin As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btnColorSwatces As DevExpress.XtraEditors.SimpleButton
End Class
