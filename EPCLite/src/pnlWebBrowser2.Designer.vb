<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlWebBrowser2
    Inherits System.Windows.Forms.UserControl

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
        Me.pnlEdit = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.txtUrl = New DevExpress.XtraEditors.ButtonEdit()
        Me.ctlWebView = New Microsoft.Web.WebView2.WinForms.WebView2()
        CType(Me.pnlEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEdit.SuspendLayout()
        CType(Me.txtUrl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlEdit
        '
        Me.pnlEdit.Controls.Add(Me.LabelControl1)
        Me.pnlEdit.Controls.Add(Me.txtUrl)
        Me.pnlEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEdit.Location = New System.Drawing.Point(0, 0)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(708, 37)
        Me.pnlEdit.TabIndex = 1
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(5, 8)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(13, 13)
        Me.LabelControl1.TabIndex = 1
        Me.LabelControl1.Text = "Url"
        '
        'txtUrl
        '
        Me.txtUrl.Location = New System.Drawing.Point(37, 5)
        Me.txtUrl.Name = "txtUrl"
        Me.txtUrl.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph), New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Redo)})
        Me.txtUrl.Size = New System.Drawing.Size(666, 20)
        Me.txtUrl.TabIndex = 0
        '
        'ctlWebView
        '
        Me.ctlWebView.CreationProperties = Nothing
        Me.ctlWebView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlWebView.Location = New System.Drawing.Point(0, 37)
        Me.ctlWebView.Name = "ctlWebView"
        Me.ctlWebView.Size = New System.Drawing.Size(708, 409)
        Me.ctlWebView.TabIndex = 2
        Me.ctlWebView.Text = "WebView21"
        Me.ctlWebView.ZoomFactor = 1.0R
        '
        'pnlWebBrowser2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ctlWebView)
        Me.Controls.Add(Me.pnlEdit)
        Me.Name = "pnlWebBrowser2"
        Me.Size = New System.Drawing.Size(708, 446)
        CType(Me.pnlEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEdit.ResumeLayout(False)
        Me.pnlEdit.PerformLayout()
        CType(Me.txtUrl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlEdit As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtUrl As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents ctlWebView As Microsoft.Web.WebView2.WinForms.WebView2

End Class
