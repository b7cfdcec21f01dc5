<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlAppSearch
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
        Me.grdMatches = New DevExpress.XtraGrid.GridControl()
        Me.gvwMatches = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.TreeList1 = New DevExpress.XtraTreeList.TreeList()
        Me.cbMake = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbYear = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbModel = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbModelType = New DevExpress.XtraEditors.ComboBoxEdit()
        CType(Me.grdMatches, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvwMatches, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbMake.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbYear.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbModel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbModelType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdMatches
        '
        Me.grdMatches.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdMatches.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdMatches.Location = New System.Drawing.Point(0, 0)
        Me.grdMatches.MainView = Me.gvwMatches
        Me.grdMatches.Name = "grdMatches"
        Me.grdMatches.Size = New System.Drawing.Size(583, 404)
        Me.grdMatches.TabIndex = 5
        Me.grdMatches.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvwMatches})
        '
        'gvwMatches
        '
        Me.gvwMatches.GridControl = Me.grdMatches
        Me.gvwMatches.Name = "gvwMatches"
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 51)
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.TreeList1)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.grdMatches)
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(826, 404)
        Me.SplitContainerControl1.SplitterPosition = 237
        Me.SplitContainerControl1.TabIndex = 5
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'TreeList1
        '
        Me.TreeList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeList1.Location = New System.Drawing.Point(0, 0)
        Me.TreeList1.Name = "TreeList1"
        Me.TreeList1.Size = New System.Drawing.Size(237, 404)
        Me.TreeList1.TabIndex = 4
        '
        'cbMake
        '
        Me.cbMake.Location = New System.Drawing.Point(3, 12)
        Me.cbMake.Name = "cbMake"
        Me.cbMake.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.cbMake.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cbMake.Properties.Appearance.Options.UseFont = True
        Me.cbMake.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cbMake.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbMake.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis)})
        Me.cbMake.Properties.NullValuePrompt = "(Select something)"
        Me.cbMake.Properties.NullValuePromptShowForEmptyValue = True
        Me.cbMake.Properties.ShowNullValuePromptWhenFocused = True
        Me.cbMake.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbMake.Size = New System.Drawing.Size(160, 24)
        Me.cbMake.TabIndex = 0
        '
        'cbYear
        '
        Me.cbYear.Location = New System.Drawing.Point(169, 12)
        Me.cbYear.Name = "cbYear"
        Me.cbYear.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.cbYear.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cbYear.Properties.Appearance.Options.UseFont = True
        Me.cbYear.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cbYear.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbYear.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis)})
        Me.cbYear.Properties.NullValuePrompt = "(Select something)"
        Me.cbYear.Properties.NullValuePromptShowForEmptyValue = True
        Me.cbYear.Properties.ShowNullValuePromptWhenFocused = True
        Me.cbYear.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbYear.Size = New System.Drawing.Size(85, 24)
        Me.cbYear.TabIndex = 1
        '
        'cbModel
        '
        Me.cbModel.Location = New System.Drawing.Point(260, 12)
        Me.cbModel.Name = "cbModel"
        Me.cbModel.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.cbModel.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cbModel.Properties.Appearance.Options.UseFont = True
        Me.cbModel.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cbModel.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbModel.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis)})
        Me.cbModel.Properties.NullValuePrompt = "(Select something)"
        Me.cbModel.Properties.NullValuePromptShowForEmptyValue = True
        Me.cbModel.Properties.ShowNullValuePromptWhenFocused = True
        Me.cbModel.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbModel.Size = New System.Drawing.Size(218, 24)
        Me.cbModel.TabIndex = 2
        '
        'cbModelType
        '
        Me.cbModelType.Location = New System.Drawing.Point(484, 12)
        Me.cbModelType.Name = "cbModelType"
        Me.cbModelType.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.cbModelType.Properties.Appearance.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cbModelType.Properties.Appearance.Options.UseFont = True
        Me.cbModelType.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.cbModelType.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbModelType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis)})
        Me.cbModelType.Properties.NullValuePrompt = "(Select something)"
        Me.cbModelType.Properties.NullValuePromptShowForEmptyValue = True
        Me.cbModelType.Properties.ShowNullValuePromptWhenFocused = True
        Me.cbModelType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbModelType.Size = New System.Drawing.Size(268, 24)
        Me.cbModelType.TabIndex = 3
        '
        'pnlAppSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cbModelType)
        Me.Controls.Add(Me.cbModel)
        Me.Controls.Add(Me.cbYear)
        Me.Controls.Add(Me.cbMake)
        Me.Controls.Add(Me.SplitContainerControl1)
        Me.Name = "pnlAppSearch"
        Me.Size = New System.Drawing.Size(826, 455)
        CType(Me.grdMatches, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvwMatches, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbMake.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbYear.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbModel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbModelType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdMatches As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvwMatches As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents TreeList1 As DevExpress.XtraTreeList.TreeList
    Friend WithEvents cbMake As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbYear As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbModel As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbModelType As DevExpress.XtraEditors.ComboBoxEdit
End Class
