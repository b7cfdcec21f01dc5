<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlItemEdit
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
        Me.lcDLNr = New DevExpress.XtraEditors.LookUpEdit()
        Me.txtArtNr = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.TechSpecLabel = New DevExpress.XtraEditors.LabelControl()
        Me.txtTechSpec = New DevExpress.XtraEditors.MemoEdit()
        Me.txtTags = New DevExpress.XtraEditors.MemoEdit()
        Me.TagsLabel = New DevExpress.XtraEditors.LabelControl()
        CType(Me.lcDLNr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtArtNr.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTechSpec.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTags.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(337, 226)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Save"
        '
        'lcDLNr
        '
        Me.lcDLNr.Location = New System.Drawing.Point(107, 11)
        Me.lcDLNr.Name = "lcDLNr"
        Me.lcDLNr.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.DropDown)})
        Me.lcDLNr.Size = New System.Drawing.Size(164, 20)
        Me.lcDLNr.TabIndex = 1
        '
        'txtArtNr
        '
        Me.txtArtNr.Location = New System.Drawing.Point(107, 37)
        Me.txtArtNr.Name = "txtArtNr"
        Me.txtArtNr.Size = New System.Drawing.Size(164, 20)
        Me.txtArtNr.TabIndex = 2
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(3, 14)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(66, 13)
        Me.LabelControl1.TabIndex = 3
        Me.LabelControl1.Text = "TecDoc Brand"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(3, 40)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(74, 13)
        Me.LabelControl2.TabIndex = 4
        Me.LabelControl2.Text = "TecDoc Part No"
        '
        'TechSpecLabel
        '
        Me.TechSpecLabel.Location = New System.Drawing.Point(3, 81)
        Me.TechSpecLabel.Name = "TechSpecLabel"
        Me.TechSpecLabel.Size = New System.Drawing.Size(46, 13)
        Me.TechSpecLabel.TabIndex = 6
        Me.TechSpecLabel.Text = "TechSpec"
        '
        'txtTechSpec
        '
        Me.txtTechSpec.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTechSpec.Location = New System.Drawing.Point(107, 78)
        Me.txtTechSpec.Name = "txtTechSpec"
        Me.txtTechSpec.Size = New System.Drawing.Size(305, 68)
        Me.txtTechSpec.TabIndex = 7
        Me.txtTechSpec.UseOptimizedRendering = True
        '
        'txtTags
        '
        Me.txtTags.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTags.Location = New System.Drawing.Point(107, 152)
        Me.txtTags.Name = "txtTags"
        Me.txtTags.Size = New System.Drawing.Size(305, 68)
        Me.txtTags.TabIndex = 9
        Me.txtTags.UseOptimizedRendering = True
        '
        'TagsLabel
        '
        Me.TagsLabel.Location = New System.Drawing.Point(3, 155)
        Me.TagsLabel.Name = "TagsLabel"
        Me.TagsLabel.Size = New System.Drawing.Size(23, 13)
        Me.TagsLabel.TabIndex = 8
        Me.TagsLabel.Text = "Tags"
        '
        'pnlItemEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.txtTags)
        Me.Controls.Add(Me.TagsLabel)
        Me.Controls.Add(Me.txtTechSpec)
        Me.Controls.Add(Me.TechSpecLabel)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.txtArtNr)
        Me.Controls.Add(Me.lcDLNr)
        Me.Controls.Add(Me.btnSave)
        Me.Name = "pnlItemEdit"
        Me.Size = New System.Drawing.Size(415, 256)
        CType(Me.lcDLNr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtArtNr.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTechSpec.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTags.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lcDLNr As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents txtArtNr As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TechSpecLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtTechSpec As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents txtTags As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents TagsLabel As DevExpress.XtraEditors.LabelControl

End Class
