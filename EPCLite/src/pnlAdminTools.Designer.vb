<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlAdminTools
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        Me.btnCreateActivation = New DevExpress.XtraEditors.SimpleButton()
        Me.btnShowUsers = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCustomers = New DevExpress.XtraEditors.SimpleButton()
        Me.cboSkin = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblSkins = New DevExpress.XtraEditors.LabelControl()
        Me.btnClearCache = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDailyStats = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.cboSkin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCreateActivation
        '
        Me.btnCreateActivation.Location = New System.Drawing.Point(3, 3)
        Me.btnCreateActivation.Name = "btnCreateActivation"
        Me.btnCreateActivation.Size = New System.Drawing.Size(200, 23)
        Me.btnCreateActivation.TabIndex = 0
        Me.btnCreateActivation.Text = "CreateActivation"
        '
        'btnShowUsers
        '
        Me.btnShowUsers.Location = New System.Drawing.Point(3, 32)
        Me.btnShowUsers.Name = "btnShowUsers"
        Me.btnShowUsers.Size = New System.Drawing.Size(200, 23)
        Me.btnShowUsers.TabIndex = 1
        Me.btnShowUsers.Text = "Χρήστες"
        '
        'btnCustomers
        '
        Me.btnCustomers.Location = New System.Drawing.Point(3, 61)
        Me.btnCustomers.Name = "btnCustomers"
        Me.btnCustomers.Size = New System.Drawing.Size(200, 23)
        Me.btnCustomers.TabIndex = 2
        Me.btnCustomers.Text = "Πελάτες"
        '
        'cboSkin
        '
        Me.cboSkin.EditValue = ""
        Me.cboSkin.Location = New System.Drawing.Point(3, 166)
        Me.cboSkin.Name = "cboSkin"
        Me.cboSkin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboSkin.Properties.Sorted = True
        Me.cboSkin.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cboSkin.Size = New System.Drawing.Size(200, 20)
        Me.cboSkin.TabIndex = 3
        '
        'lblSkins
        '
        Me.lblSkins.Location = New System.Drawing.Point(3, 147)
        Me.lblSkins.Name = "lblSkins"
        Me.lblSkins.Size = New System.Drawing.Size(19, 13)
        Me.lblSkins.TabIndex = 4
        Me.lblSkins.Text = "Skin"
        '
        'btnClearCache
        '
        Me.btnClearCache.Location = New System.Drawing.Point(3, 192)
        Me.btnClearCache.Name = "btnClearCache"
        Me.btnClearCache.Size = New System.Drawing.Size(200, 23)
        Me.btnClearCache.TabIndex = 5
        Me.btnClearCache.Text = "Clear Cache"
        '
        'btnDailyStats
        '
        Me.btnDailyStats.Location = New System.Drawing.Point(3, 90)
        Me.btnDailyStats.Name = "btnDailyStats"
        Me.btnDailyStats.Size = New System.Drawing.Size(200, 23)
        Me.btnDailyStats.TabIndex = 6
        Me.btnDailyStats.Text = "Ημερήσια Στατιστικά"
        '
        'pnlAdminTools
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnDailyStats)
        Me.Controls.Add(Me.btnClearCache)
        Me.Controls.Add(Me.lblSkins)
        Me.Controls.Add(Me.cboSkin)
        Me.Controls.Add(Me.btnCustomers)
        Me.Controls.Add(Me.btnShowUsers)
        Me.Controls.Add(Me.btnCreateActivation)
        Me.Name = "pnlAdminTools"
        Me.Size = New System.Drawing.Size(688, 425)
        CType(Me.cboSkin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCreateActivation As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnShowUsers As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCustomers As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cboSkin As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblSkins As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnClearCache As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDailyStats As DevExpress.XtraEditors.SimpleButton
End Class
