<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlAdminScrollingText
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
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.lblScrollingText = New DevExpress.XtraEditors.LabelControl()
        Me.lblPreview = New DevExpress.XtraEditors.LabelControl()
        Me.btnPreview = New DevExpress.XtraEditors.SimpleButton()
        Me.txtScrollingText = New DevExpress.XtraEditors.MemoEdit()
        Me.CtlScrollingText1 = New EPCLite.ctlScrollingText()
        CType(Me.txtScrollingText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(84, 111)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "Save"
        '
        'lblScrollingText
        '
        Me.lblScrollingText.Location = New System.Drawing.Point(3, 6)
        Me.lblScrollingText.Name = "lblScrollingText"
        Me.lblScrollingText.Size = New System.Drawing.Size(64, 13)
        Me.lblScrollingText.TabIndex = 2
        Me.lblScrollingText.Text = "Scrolling Text"
        '
        'lblPreview
        '
        Me.lblPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPreview.Location = New System.Drawing.Point(3, 331)
        Me.lblPreview.Name = "lblPreview"
        Me.lblPreview.Size = New System.Drawing.Size(38, 13)
        Me.lblPreview.TabIndex = 4
        Me.lblPreview.Text = "Preview"
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(3, 111)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(75, 23)
        Me.btnPreview.TabIndex = 1
        Me.btnPreview.Text = "Preview"
        '
        'txtScrollingText
        '
        Me.txtScrollingText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtScrollingText.Location = New System.Drawing.Point(3, 25)
        Me.txtScrollingText.Name = "txtScrollingText"
        Me.txtScrollingText.Size = New System.Drawing.Size(652, 80)
        Me.txtScrollingText.TabIndex = 0
        '
        'CtlScrollingText1
        '
        Me.CtlScrollingText1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CtlScrollingText1.Location = New System.Drawing.Point(0, 350)
        Me.CtlScrollingText1.Name = "CtlScrollingText1"
        Me.CtlScrollingText1.Size = New System.Drawing.Size(658, 29)
        Me.CtlScrollingText1.TabIndex = 3
        '
        'pnlAdminScrollingText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.lblPreview)
        Me.Controls.Add(Me.CtlScrollingText1)
        Me.Controls.Add(Me.lblScrollingText)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtScrollingText)
        Me.Name = "pnlAdminScrollingText"
        Me.Size = New System.Drawing.Size(658, 379)
        CType(Me.txtScrollingText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblScrollingText As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CtlScrollingText1 As ctlScrollingText
    Friend WithEvents lblPreview As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnPreview As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtScrollingText As DevExpress.XtraEditors.MemoEdit
End Class
