<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateActivation
    Inherits DevExpress.XtraEditors.XtraForm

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
        Me.txtCustomerCode = New DevExpress.XtraEditors.TextEdit()
        Me.txtActivationCode = New DevExpress.XtraEditors.TextEdit()
        Me.btnCreate = New DevExpress.XtraEditors.SimpleButton()
        Me.chkRoles = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.txtCustomerName = New DevExpress.XtraEditors.TextEdit()
        Me.lblCustomerCode = New DevExpress.XtraEditors.LabelControl()
        Me.lblRoles = New DevExpress.XtraEditors.LabelControl()
        Me.lblCustomerName = New DevExpress.XtraEditors.LabelControl()
        Me.lblActivationCode = New DevExpress.XtraEditors.LabelControl()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSearch = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.txtCustomerCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtActivationCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkRoles.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCustomerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtCustomerCode
        '
        Me.txtCustomerCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomerCode.Location = New System.Drawing.Point(157, 12)
        Me.txtCustomerCode.Name = "txtCustomerCode"
        Me.txtCustomerCode.Size = New System.Drawing.Size(184, 20)
        Me.txtCustomerCode.TabIndex = 0
        '
        'txtActivationCode
        '
        Me.txtActivationCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtActivationCode.Location = New System.Drawing.Point(157, 118)
        Me.txtActivationCode.Name = "txtActivationCode"
        Me.txtActivationCode.Properties.ReadOnly = True
        Me.txtActivationCode.Size = New System.Drawing.Size(265, 20)
        Me.txtActivationCode.TabIndex = 5
        '
        'btnCreate
        '
        Me.btnCreate.Location = New System.Drawing.Point(157, 64)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(100, 22)
        Me.btnCreate.TabIndex = 3
        Me.btnCreate.Text = "Create"
        '
        'chkRoles
        '
        Me.chkRoles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkRoles.Location = New System.Drawing.Point(157, 38)
        Me.chkRoles.Name = "chkRoles"
        Me.chkRoles.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.chkRoles.Size = New System.Drawing.Size(265, 20)
        Me.chkRoles.TabIndex = 2
        '
        'txtCustomerName
        '
        Me.txtCustomerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomerName.Location = New System.Drawing.Point(157, 92)
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.Properties.ReadOnly = True
        Me.txtCustomerName.Size = New System.Drawing.Size(265, 20)
        Me.txtCustomerName.TabIndex = 4
        '
        'lblCustomerCode
        '
        Me.lblCustomerCode.Location = New System.Drawing.Point(12, 15)
        Me.lblCustomerCode.Name = "lblCustomerCode"
        Me.lblCustomerCode.Size = New System.Drawing.Size(71, 13)
        Me.lblCustomerCode.TabIndex = 6
        Me.lblCustomerCode.Text = "CustomerCode"
        '
        'lblRoles
        '
        Me.lblRoles.Location = New System.Drawing.Point(12, 41)
        Me.lblRoles.Name = "lblRoles"
        Me.lblRoles.Size = New System.Drawing.Size(26, 13)
        Me.lblRoles.TabIndex = 7
        Me.lblRoles.Text = "Roles"
        '
        'lblCustomerName
        '
        Me.lblCustomerName.Location = New System.Drawing.Point(12, 95)
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Size = New System.Drawing.Size(73, 13)
        Me.lblCustomerName.TabIndex = 8
        Me.lblCustomerName.Text = "CustomerName"
        '
        'lblActivationCode
        '
        Me.lblActivationCode.Location = New System.Drawing.Point(12, 121)
        Me.lblActivationCode.Name = "lblActivationCode"
        Me.lblActivationCode.Size = New System.Drawing.Size(73, 13)
        Me.lblActivationCode.TabIndex = 9
        Me.lblActivationCode.Text = "ActivationCode"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(347, 144)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Close"
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(347, 9)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "Search"
        '
        'frmCreateActivation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 179)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblActivationCode)
        Me.Controls.Add(Me.lblCustomerName)
        Me.Controls.Add(Me.lblRoles)
        Me.Controls.Add(Me.lblCustomerCode)
        Me.Controls.Add(Me.txtActivationCode)
        Me.Controls.Add(Me.chkRoles)
        Me.Controls.Add(Me.txtCustomerName)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.txtCustomerCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmCreateActivation"
        Me.Text = "Create Activation"
        CType(Me.txtCustomerCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtActivationCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkRoles.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustomerName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtCustomerCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtActivationCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnCreate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkRoles As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents txtCustomerName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblCustomerCode As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblRoles As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblCustomerName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblActivationCode As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSearch As DevExpress.XtraEditors.SimpleButton
End Class
