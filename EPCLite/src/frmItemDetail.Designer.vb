<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemDetail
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
        Me.lblHeader = New DevExpress.XtraEditors.LabelControl()
        Me.ctlItemDetails1 = New EPCLite.ctlItemDetails()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.AllowHtmlString = True
        Me.lblHeader.Appearance.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblHeader.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New System.Windows.Forms.Padding(8)
        Me.lblHeader.Size = New System.Drawing.Size(784, 41)
        Me.lblHeader.TabIndex = 0
        '
        'ctlItemDetails1
        '
        Me.ctlItemDetails1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlItemDetails1.Location = New System.Drawing.Point(0, 41)
        Me.ctlItemDetails1.Name = "ctlItemDetails1"
        Me.ctlItemDetails1.Size = New System.Drawing.Size(784, 420)
        Me.ctlItemDetails1.TabIndex = 1
        '
        'frmItemDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 461)
        Me.Controls.Add(Me.ctlItemDetails1)
        Me.Controls.Add(Me.lblHeader)
        Me.Name = "frmItemDetail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmItemDetail"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblHeader As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ctlItemDetails1 As EPCLite.ctlItemDetails
End Class
