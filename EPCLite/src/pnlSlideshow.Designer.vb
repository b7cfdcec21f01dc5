<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlSlideshow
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
    Me.ImageSlider1 = New DevExpress.XtraEditors.Controls.ImageSlider()
    CType(Me.ImageSlider1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'ImageSlider1
    '
    Me.ImageSlider1.CurrentImageIndex = -1
    Me.ImageSlider1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ImageSlider1.LayoutMode = DevExpress.Utils.Drawing.ImageLayoutMode.ZoomOutside
    Me.ImageSlider1.Location = New System.Drawing.Point(0, 0)
    Me.ImageSlider1.Name = "ImageSlider1"
    Me.ImageSlider1.Size = New System.Drawing.Size(763, 454)
    Me.ImageSlider1.TabIndex = 0
    Me.ImageSlider1.Text = "ImageSlider1"
    Me.ImageSlider1.UseDisabledStatePainter = True
    '
    'pnlSlideshow
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.ImageSlider1)
    Me.Name = "pnlSlideshow"
    Me.Size = New System.Drawing.Size(763, 454)
    CType(Me.ImageSlider1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents ImageSlider1 As DevExpress.XtraEditors.Controls.ImageSlider
End Class
