<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlAdminCreateActivation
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
        Me.btnSearch = New DevExpress.XtraEditors.SimpleButton()
        Me.lblActivationCode = New DevExpress.XtraEditors.LabelControl()
        Me.lblCustomerName = New DevExpress.XtraEditors.LabelControl()
        Me.lblRoles = New DevExpress.XtraEditors.LabelControl()
        Me.lblCustomerCode = New DevExpress.XtraEditors.LabelControl()
        Me.txtActivationCode = New DevExpress.XtraEditors.TextEdit()
        Me.chkRoles = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.txtCustomerName = New DevExpress.XtraEditors.TextEdit()
        Me.btnCreate = New DevExpress.XtraEditors.SimpleButton()
        Me.txtCustomerCode = New DevExpress.XtraEditors.TextEdit()
        CType(Me.txtActivationCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkRoles.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCustomerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCustomerCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(341, 3)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnSearch.TabIndex = 11
        Me.btnSearch.Text = "Search"
        '
        'lblActivationCode
        '
        Me.lblActivationCode.Location = New System.Drawing.Point(6, 115)
        Me.lblActivationCode.Name = "lblActivationCode"
        Me.lblActivationCode.Size = New System.Drawing.Size(73, 13)
        Me.lblActivationCode.TabIndex = 20
        Me.lblActivationCode.Text = "ActivationCode"
        '
        'lblCustomerName
        '
        Me.lblCustomerName.Location = New System.Drawing.Point(6, 89)
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Size = New System.Drawing.Size(73, 13)
        Me.lblCustomerName.TabIndex = 19
        Me.lblCustomerName.Text = "CustomerName"
        '
        'lblRoles
        '
        Me.lblRoles.Location = New System.Drawing.Point(6, 35)
        Me.lblRoles.Name = "lblRoles"
        Me.lblRoles.Size = New System.Drawing.Size(26, 13)
        Me.lblRoles.TabIndex = 18
        Me.lblRoles.Text = "Roles"
        '
        'lblCustomerCode
        '
        Me.lblCustomerCode.Location = New System.Drawing.Point(6, 9)
        Me.lblCustomerCode.Name = "lblCustomerCode"
        Me.lblCustomerCode.Size = New System.Drawing.Size(71, 13)
        Me.lblCustomerCode.TabIndex = 17
        Me.lblCustomerCode.Text = "CustomerCode"
        '
        'txtActivationCode
        '
        Me.txtActivationCode.Location = New System.Drawing.Point(151, 112)
        Me.txtActivationCode.Name = "txtActivationCode"
        Me.txtActivationCode.Properties.ReadOnly = True
        Me.txtActivationCode.Size = New System.Drawing.Size(265, 20)
        Me.txtActivationCode.TabIndex = 15
        '
        'chkRoles
        '
        Me.chkRoles.Location = New System.Drawing.Point(151, 32)
        Me.chkRoles.Name = "chkRoles"
        Me.chkRoles.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.chkRoles.Size = New System.Drawing.Size(265, 20)
        Me.chkRoles.TabIndex = 12
        '
        'txtCustomerName
        '
        Me.txtCustomerName.Location = New System.Drawing.Point(151, 86)
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.Properties.ReadOnly = True
        Me.txtCustomerName.Size = New System.Drawing.Size(265, 20)
        Me.txtCustomerName.TabIndex = 14
        '
        'btnCreate
        '
        Me.btnCreate.Location = New System.Drawing.Point(151, 58)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(100, 22)
        Me.btnCreate.TabIndex = 13
        Me.btnCreate.Text = "Create"
        '
        'txtCustomerCode
        '
        Me.txtCustomerCode.Location = New System.Drawing.Point(151, 6)
        Me.txtCustomerCode.Name = "txtCustomerCode"
        Me.txtCustomerCode.Size = New System.Drawing.Size(184, 20)
        Me.txtCustomerCode.TabIndex = 10
        '
        'pnlAdminCreateActivation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.lblActivationCode)
        Me.Controls.Add(Me.lblCustomerName)
        Me.Controls.Add(Me.lblRoles)
        Me.Controls.Add(Me.lblCustomerCode)
        Me.Controls.Add(Me.txtActivationCode)
        Me.Controls.Add(Me.chkRoles)
        Me.Controls.Add(Me.txtCustomerName)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.txtCustomerCode)
        Me.Name = "pnlAdminCreateActivation"
        Me.Size = New System.Drawing.Size(424, 145)
        CType(Me.txtActivationCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkRoles.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustomerName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCustomerCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnSearch As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblActivationCode As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblCustomerName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblRoles As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblCustomerCode As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtActivationCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkRoles As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents txtCustomerName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnCreate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtCustomerCode As DevExpress.XtraEditors.TextEdit
End Class
