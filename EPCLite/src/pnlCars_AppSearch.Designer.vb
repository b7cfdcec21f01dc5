<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlCars_AppSearch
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
        Me.grdItems = New DevExpress.XtraGrid.GridControl()
        Me.gvwMatches = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.splitterMain = New DevExpress.XtraEditors.SplitContainerControl()
        Me.splitterTvw = New DevExpress.XtraEditors.SplitContainerControl()
        Me.tvw1 = New DevExpress.XtraTreeList.TreeList()
        Me.tvw2 = New DevExpress.XtraTreeList.TreeList()
        Me.splitterResults = New DevExpress.XtraEditors.SplitContainerControl()
        Me.pnlResults = New DevExpress.XtraLayout.LayoutControl()
        Me.TitleLabel = New DevExpress.XtraEditors.LabelControl()
        Me.txtYear = New DevExpress.XtraEditors.TextEdit()
        Me.txtDescription = New DevExpress.XtraEditors.TextEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.itmModelDescriptionFilter = New DevExpress.XtraLayout.LayoutControlItem()
        Me.itmModelYearFilter = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.CtlItemDetails1 = New EPCLite.ctlItemDetails()
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvwMatches, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitterMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitterMain.SuspendLayout()
        CType(Me.splitterTvw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitterTvw.SuspendLayout()
        CType(Me.tvw1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tvw2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitterResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitterResults.SuspendLayout()
        CType(Me.pnlResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlResults.SuspendLayout()
        CType(Me.txtYear.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itmModelDescriptionFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itmModelYearFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdItems
        '
        Me.grdItems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdItems.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdItems.Location = New System.Drawing.Point(4, 52)
        Me.grdItems.MainView = Me.gvwMatches
        Me.grdItems.Name = "grdItems"
        Me.grdItems.Size = New System.Drawing.Size(575, 211)
        Me.grdItems.TabIndex = 5
        Me.grdItems.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvwMatches})
        '
        'gvwMatches
        '
        Me.gvwMatches.GridControl = Me.grdItems
        Me.gvwMatches.Name = "gvwMatches"
        '
        'splitterMain
        '
        Me.splitterMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitterMain.Location = New System.Drawing.Point(0, 0)
        Me.splitterMain.Name = "splitterMain"
        '
        'splitterMain.Panel1
        '
        Me.splitterMain.Panel1.Controls.Add(Me.splitterTvw)
        Me.splitterMain.Panel1.Text = "Panel1"
        '
        'splitterMain.Panel2
        '
        Me.splitterMain.Panel2.Controls.Add(Me.splitterResults)
        Me.splitterMain.Panel2.Text = "Panel2"
        Me.splitterMain.Size = New System.Drawing.Size(826, 455)
        Me.splitterMain.SplitterPosition = 237
        Me.splitterMain.TabIndex = 5
        Me.splitterMain.Text = "SplitContainerControl1"
        '
        'splitterTvw
        '
        Me.splitterTvw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitterTvw.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.None
        Me.splitterTvw.Horizontal = False
        Me.splitterTvw.Location = New System.Drawing.Point(0, 0)
        Me.splitterTvw.Name = "splitterTvw"
        '
        'splitterTvw.Panel1
        '
        Me.splitterTvw.Panel1.Controls.Add(Me.tvw1)
        Me.splitterTvw.Panel1.Text = "Panel1"
        '
        'splitterTvw.Panel2
        '
        Me.splitterTvw.Panel2.Controls.Add(Me.tvw2)
        Me.splitterTvw.Panel2.Text = "Panel2"
        Me.splitterTvw.Size = New System.Drawing.Size(237, 455)
        Me.splitterTvw.SplitterPosition = 225
        Me.splitterTvw.TabIndex = 5
        Me.splitterTvw.Text = "SplitContainerControl2"
        '
        'tvw1
        '
        Me.tvw1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvw1.Location = New System.Drawing.Point(0, 0)
        Me.tvw1.Name = "tvw1"
        Me.tvw1.Size = New System.Drawing.Size(237, 225)
        Me.tvw1.TabIndex = 4
        '
        'tvw2
        '
        Me.tvw2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvw2.Location = New System.Drawing.Point(0, 0)
        Me.tvw2.Name = "tvw2"
        Me.tvw2.Size = New System.Drawing.Size(237, 224)
        Me.tvw2.TabIndex = 5
        '
        'splitterResults
        '
        Me.splitterResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitterResults.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.None
        Me.splitterResults.Horizontal = False
        Me.splitterResults.Location = New System.Drawing.Point(0, 0)
        Me.splitterResults.Name = "splitterResults"
        '
        'splitterResults.Panel1
        '
        Me.splitterResults.Panel1.Controls.Add(Me.pnlResults)
        Me.splitterResults.Panel1.Text = "Panel1"
        '
        'splitterResults.Panel2
        '
        Me.splitterResults.Panel2.Controls.Add(Me.CtlItemDetails1)
        Me.splitterResults.Panel2.Text = "Panel2"
        Me.splitterResults.Size = New System.Drawing.Size(583, 455)
        Me.splitterResults.SplitterPosition = 267
        Me.splitterResults.TabIndex = 7
        Me.splitterResults.Text = "SplitContainerControl3"
        '
        'pnlResults
        '
        Me.pnlResults.Controls.Add(Me.TitleLabel)
        Me.pnlResults.Controls.Add(Me.grdItems)
        Me.pnlResults.Controls.Add(Me.txtYear)
        Me.pnlResults.Controls.Add(Me.txtDescription)
        Me.pnlResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResults.Location = New System.Drawing.Point(0, 0)
        Me.pnlResults.Name = "pnlResults"
        Me.pnlResults.Root = Me.LayoutControlGroup1
        Me.pnlResults.Size = New System.Drawing.Size(583, 267)
        Me.pnlResults.TabIndex = 6
        Me.pnlResults.Text = "LayoutControl1"
        '
        'TitleLabel
        '
        Me.TitleLabel.AllowHtmlString = True
        Me.TitleLabel.Appearance.Options.UseTextOptions = True
        Me.TitleLabel.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.TitleLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.TitleLabel.Location = New System.Drawing.Point(4, 4)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Padding = New System.Windows.Forms.Padding(3)
        Me.TitleLabel.Size = New System.Drawing.Size(359, 19)
        Me.TitleLabel.StyleController = Me.pnlResults
        Me.TitleLabel.TabIndex = 6
        Me.TitleLabel.Text = "Title"
        '
        'txtYear
        '
        Me.txtYear.Location = New System.Drawing.Point(422, 28)
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(157, 20)
        Me.txtYear.StyleController = Me.pnlResults
        Me.txtYear.TabIndex = 5
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(422, 4)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(157, 20)
        Me.txtDescription.StyleController = Me.pnlResults
        Me.txtDescription.TabIndex = 4
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.itmModelDescriptionFilter, Me.itmModelYearFilter, Me.LayoutControlItem2, Me.LayoutControlItem3})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(583, 267)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'itmModelDescriptionFilter
        '
        Me.itmModelDescriptionFilter.Control = Me.txtDescription
        Me.itmModelDescriptionFilter.Location = New System.Drawing.Point(363, 0)
        Me.itmModelDescriptionFilter.MaxSize = New System.Drawing.Size(216, 24)
        Me.itmModelDescriptionFilter.MinSize = New System.Drawing.Size(216, 24)
        Me.itmModelDescriptionFilter.Name = "itmModelDescriptionFilter"
        Me.itmModelDescriptionFilter.Size = New System.Drawing.Size(216, 24)
        Me.itmModelDescriptionFilter.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.itmModelDescriptionFilter.Text = "Περιγραφή"
        Me.itmModelDescriptionFilter.TextSize = New System.Drawing.Size(52, 13)
        Me.itmModelDescriptionFilter.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'itmModelYearFilter
        '
        Me.itmModelYearFilter.Control = Me.txtYear
        Me.itmModelYearFilter.Location = New System.Drawing.Point(363, 24)
        Me.itmModelYearFilter.MaxSize = New System.Drawing.Size(216, 24)
        Me.itmModelYearFilter.MinSize = New System.Drawing.Size(216, 24)
        Me.itmModelYearFilter.Name = "itmModelYearFilter"
        Me.itmModelYearFilter.Size = New System.Drawing.Size(216, 24)
        Me.itmModelYearFilter.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.itmModelYearFilter.Text = "Έτος"
        Me.itmModelYearFilter.TextSize = New System.Drawing.Size(52, 13)
        Me.itmModelYearFilter.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.grdItems
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 48)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(579, 215)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.TitleLabel
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(363, 48)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'CtlItemDetails1
        '
        Me.CtlItemDetails1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlItemDetails1.Location = New System.Drawing.Point(0, 0)
        Me.CtlItemDetails1.Name = "CtlItemDetails1"
        Me.CtlItemDetails1.Size = New System.Drawing.Size(583, 182)
        Me.CtlItemDetails1.TabIndex = 0
        '
        'pnlCars_AppSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splitterMain)
        Me.Name = "pnlCars_AppSearch"
        Me.Size = New System.Drawing.Size(826, 455)
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvwMatches, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.splitterMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitterMain.ResumeLayout(False)
        CType(Me.splitterTvw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitterTvw.ResumeLayout(False)
        CType(Me.tvw1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tvw2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.splitterResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitterResults.ResumeLayout(False)
        CType(Me.pnlResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlResults.ResumeLayout(False)
        CType(Me.txtYear.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itmModelDescriptionFilter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itmModelYearFilter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdItems As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvwMatches As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents splitterMain As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents tvw1 As DevExpress.XtraTreeList.TreeList
    Friend WithEvents splitterTvw As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents tvw2 As DevExpress.XtraTreeList.TreeList
    Friend WithEvents splitterResults As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents TitleLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CtlItemDetails1 As EPCLite.ctlItemDetails
    Friend WithEvents pnlResults As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents txtYear As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtDescription As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents itmModelDescriptionFilter As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents itmModelYearFilter As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
End Class
