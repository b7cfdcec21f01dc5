<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pnlDirectSearch01
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblCode = New DevExpress.XtraEditors.LabelControl()
        Me.lstFilter = New DevExpress.XtraEditors.ListBoxControl()
        Me.txtFilter = New DevExpress.XtraEditors.MRUEdit()
        Me.grdMatches = New DevExpress.XtraGrid.GridControl()
        Me.gvwMatches = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.chkFullTcdSearch = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.lstFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFilter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMatches, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvwMatches, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.chkFullTcdSearch.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCode
        '
        Me.lblCode.Location = New System.Drawing.Point(3, 3)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(39, 13)
        Me.lblCode.TabIndex = 2
        Me.lblCode.Text = "Κωδικός"
        '
        'lstFilter
        '
        Me.lstFilter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFilter.HighlightedItemStyle = CType(1, DevExpress.XtraEditors.HighlightStyle)
        Me.lstFilter.Location = New System.Drawing.Point(3, 73)
        Me.lstFilter.Name = "lstFilter"
        Me.lstFilter.Size = New System.Drawing.Size(193, 370)
        Me.lstFilter.TabIndex = 1
        '
        'txtFilter
        '
        Me.txtFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilter.EditValue = ""
        Me.txtFilter.Location = New System.Drawing.Point(3, 22)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)})
        Me.txtFilter.Properties.ImmediatePopup = False
        Me.txtFilter.Properties.NullText = "NullText"
        Me.txtFilter.Properties.ValidateOnEnterKey = False
        Me.txtFilter.Size = New System.Drawing.Size(193, 20)
        Me.txtFilter.TabIndex = 0
        '
        'grdMatches
        '
        Me.grdMatches.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdMatches.Location = New System.Drawing.Point(0, 0)
        Me.grdMatches.MainView = Me.gvwMatches
        Me.grdMatches.Name = "grdMatches"
        Me.grdMatches.Size = New System.Drawing.Size(605, 446)
        Me.grdMatches.TabIndex = 2
        Me.grdMatches.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvwMatches})
        '
        'gvwMatches
        '
        Me.gvwMatches.GridControl = Me.grdMatches
        Me.gvwMatches.Name = "gvwMatches"
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.chkFullTcdSearch)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.lblCode)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.lstFilter)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.txtFilter)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.grdMatches)
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(808, 446)
        Me.SplitContainerControl1.SplitterPosition = 197
        Me.SplitContainerControl1.TabIndex = 1
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'chkFullTcdSearch
        '
        Me.chkFullTcdSearch.Location = New System.Drawing.Point(3, 48)
        Me.chkFullTcdSearch.Name = "chkFullTcdSearch"
        Me.chkFullTcdSearch.Properties.Caption = "FullTcdSearch"
        Me.chkFullTcdSearch.Size = New System.Drawing.Size(193, 19)
        Me.chkFullTcdSearch.TabIndex = 3
        '
        'pnlDirectSearch01
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainerControl1)
        Me.Name = "pnlDirectSearch01"
        Me.Size = New System.Drawing.Size(808, 446)
        CType(Me.lstFilter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFilter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMatches, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvwMatches, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.chkFullTcdSearch.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstFilter As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents lblCode As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grdMatches As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvwMatches As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents txtFilter As DevExpress.XtraEditors.MRUEdit
    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents chkFullTcdSearch As DevExpress.XtraEditors.CheckEdit

End Class
