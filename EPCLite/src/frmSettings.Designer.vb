<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits EPCLite.frmBaseDialogue

    'Form overrides dispose to clean up the component list.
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
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.txtCustomerName = New DevExpress.XtraEditors.TextEdit()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.txtCustomerCode = New DevExpress.XtraEditors.ButtonEdit()
        Me.cbVisiblePrices = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.txtBaseMarkupRate = New DevExpress.XtraEditors.CalcEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.itmCustomerCode = New DevExpress.XtraLayout.LayoutControlItem()
        Me.itmCustomerName = New DevExpress.XtraLayout.LayoutControlItem()
        Me.itmBaseMarkupRate = New DevExpress.XtraLayout.LayoutControlItem()
        Me.itmVisiblePrices = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.txtCustomerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.txtCustomerCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbVisiblePrices.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBaseMarkupRate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itmCustomerCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itmCustomerName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itmBaseMarkupRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itmVisiblePrices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtCustomerName
        '
        Me.txtCustomerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomerName.Location = New System.Drawing.Point(110, 36)
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.Properties.ReadOnly = True
        Me.txtCustomerName.Size = New System.Drawing.Size(217, 20)
        Me.txtCustomerName.StyleController = Me.LayoutControl1
        Me.txtCustomerName.TabIndex = 10
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.txtCustomerCode)
        Me.LayoutControl1.Controls.Add(Me.cbVisiblePrices)
        Me.LayoutControl1.Controls.Add(Me.txtCustomerName)
        Me.LayoutControl1.Controls.Add(Me.txtBaseMarkupRate)
        Me.LayoutControl1.Location = New System.Drawing.Point(70, 12)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(339, 190)
        Me.LayoutControl1.TabIndex = 17
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'txtCustomerCode
        '
        Me.txtCustomerCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomerCode.Location = New System.Drawing.Point(110, 12)
        Me.txtCustomerCode.Name = "txtCustomerCode"
        Me.txtCustomerCode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "Change", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", "Change", Nothing, True)})
        Me.txtCustomerCode.Properties.ReadOnly = True
        Me.txtCustomerCode.Size = New System.Drawing.Size(217, 20)
        Me.txtCustomerCode.StyleController = Me.LayoutControl1
        Me.txtCustomerCode.TabIndex = 9
        '
        'cbVisiblePrices
        '
        Me.cbVisiblePrices.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbVisiblePrices.EditValue = ""
        Me.cbVisiblePrices.Location = New System.Drawing.Point(110, 84)
        Me.cbVisiblePrices.Name = "cbVisiblePrices"
        Me.cbVisiblePrices.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbVisiblePrices.Size = New System.Drawing.Size(217, 20)
        Me.cbVisiblePrices.StyleController = Me.LayoutControl1
        Me.cbVisiblePrices.TabIndex = 15
        '
        'txtBaseMarkupRate
        '
        Me.txtBaseMarkupRate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBaseMarkupRate.Location = New System.Drawing.Point(110, 60)
        Me.txtBaseMarkupRate.Name = "txtBaseMarkupRate"
        Me.txtBaseMarkupRate.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.txtBaseMarkupRate.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.txtBaseMarkupRate.Size = New System.Drawing.Size(217, 20)
        Me.txtBaseMarkupRate.StyleController = Me.LayoutControl1
        Me.txtBaseMarkupRate.TabIndex = 13
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.itmCustomerCode, Me.itmCustomerName, Me.itmBaseMarkupRate, Me.itmVisiblePrices})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(339, 190)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'itmCustomerCode
        '
        Me.itmCustomerCode.Control = Me.txtCustomerCode
        Me.itmCustomerCode.CustomizationFormText = "itmCustomerCode"
        Me.itmCustomerCode.Location = New System.Drawing.Point(0, 0)
        Me.itmCustomerCode.Name = "itmCustomerCode"
        Me.itmCustomerCode.Size = New System.Drawing.Size(319, 24)
        Me.itmCustomerCode.TextSize = New System.Drawing.Size(95, 13)
        '
        'itmCustomerName
        '
        Me.itmCustomerName.Control = Me.txtCustomerName
        Me.itmCustomerName.CustomizationFormText = "itmCustomerName"
        Me.itmCustomerName.Location = New System.Drawing.Point(0, 24)
        Me.itmCustomerName.Name = "itmCustomerName"
        Me.itmCustomerName.Size = New System.Drawing.Size(319, 24)
        Me.itmCustomerName.TextSize = New System.Drawing.Size(95, 13)
        '
        'itmBaseMarkupRate
        '
        Me.itmBaseMarkupRate.Control = Me.txtBaseMarkupRate
        Me.itmBaseMarkupRate.CustomizationFormText = "itmBaseMarkupRate"
        Me.itmBaseMarkupRate.Location = New System.Drawing.Point(0, 48)
        Me.itmBaseMarkupRate.Name = "itmBaseMarkupRate"
        Me.itmBaseMarkupRate.Size = New System.Drawing.Size(319, 24)
        Me.itmBaseMarkupRate.TextSize = New System.Drawing.Size(95, 13)
        '
        'itmVisiblePrices
        '
        Me.itmVisiblePrices.Control = Me.cbVisiblePrices
        Me.itmVisiblePrices.CustomizationFormText = "itmVisiblePrices"
        Me.itmVisiblePrices.Location = New System.Drawing.Point(0, 72)
        Me.itmVisiblePrices.Name = "itmVisiblePrices"
        Me.itmVisiblePrices.Size = New System.Drawing.Size(319, 98)
        Me.itmVisiblePrices.TextSize = New System.Drawing.Size(95, 13)
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(605, 469)
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "frmSettings"
        Me.Controls.SetChildIndex(Me.LayoutControl1, 0)
        CType(Me.txtCustomerName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.txtCustomerCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbVisiblePrices.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBaseMarkupRate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itmCustomerCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itmCustomerName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itmBaseMarkupRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itmVisiblePrices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCustomerName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtCustomerCode As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents cbVisiblePrices As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents txtBaseMarkupRate As DevExpress.XtraEditors.CalcEdit
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents itmCustomerCode As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents itmCustomerName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents itmBaseMarkupRate As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents itmVisiblePrices As DevExpress.XtraLayout.LayoutControlItem
End Class
