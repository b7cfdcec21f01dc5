<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlCars_ItemListTree
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Overrides dispose to clean up the component list.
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
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.splitterResults = New DevExpress.XtraEditors.SplitContainerControl()
        Me.pnlResults = New DevExpress.XtraLayout.LayoutControl()
        Me.grdItems = New DevExpress.XtraGrid.GridControl()
        Me.gvwMatches = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.CtlItemDetails1 = New EPCLite.ctlItemDetails()
        Me.pnlActions = New DevExpress.XtraEditors.PanelControl()
        Me.btnPrint = New DevExpress.XtraEditors.SimpleButton()
        Me.lblTitle = New DevExpress.XtraEditors.LabelControl()
        Me.tvw1 = New DevExpress.XtraTreeList.TreeList()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.splitterResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitterResults.SuspendLayout()
        CType(Me.pnlResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlResults.SuspendLayout()
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvwMatches, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlActions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlActions.SuspendLayout()
        CType(Me.tvw1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.tvw1)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.splitterResults)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.pnlActions)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.lblTitle)
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(751, 396)
        Me.SplitContainerControl1.SplitterPosition = 205
        Me.SplitContainerControl1.TabIndex = 3
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'splitterResults
        '
        Me.splitterResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitterResults.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.None
        Me.splitterResults.Horizontal = False
        Me.splitterResults.Location = New System.Drawing.Point(0, 36)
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
        Me.splitterResults.Size = New System.Drawing.Size(540, 326)
        Me.splitterResults.SplitterPosition = 192
        Me.splitterResults.TabIndex = 8
        Me.splitterResults.Text = "SplitContainerControl3"
        '
        'pnlResults
        '
        Me.pnlResults.Controls.Add(Me.grdItems)
        Me.pnlResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResults.Location = New System.Drawing.Point(0, 0)
        Me.pnlResults.Name = "pnlResults"
        Me.pnlResults.Root = Me.LayoutControlGroup1
        Me.pnlResults.Size = New System.Drawing.Size(540, 192)
        Me.pnlResults.TabIndex = 6
        Me.pnlResults.Text = "LayoutControl1"
        '
        'grdItems
        '
        Me.grdItems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdItems.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdItems.Location = New System.Drawing.Point(4, 4)
        Me.grdItems.MainView = Me.gvwMatches
        Me.grdItems.Name = "grdItems"
        Me.grdItems.Size = New System.Drawing.Size(532, 184)
        Me.grdItems.TabIndex = 5
        Me.grdItems.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvwMatches})
        '
        'gvwMatches
        '
        Me.gvwMatches.GridControl = Me.grdItems
        Me.gvwMatches.Name = "gvwMatches"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(540, 192)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.grdItems
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(536, 188)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'CtlItemDetails1
        '
        Me.CtlItemDetails1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlItemDetails1.Location = New System.Drawing.Point(0, 0)
        Me.CtlItemDetails1.Name = "CtlItemDetails1"
        Me.CtlItemDetails1.Size = New System.Drawing.Size(540, 128)
        Me.CtlItemDetails1.TabIndex = 0
        '
        'pnlActions
        '
        Me.pnlActions.Controls.Add(Me.btnPrint)
        Me.pnlActions.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlActions.Location = New System.Drawing.Point(0, 362)
        Me.pnlActions.Name = "pnlActions"
        Me.pnlActions.Size = New System.Drawing.Size(540, 34)
        Me.pnlActions.TabIndex = 3
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.Location = New System.Drawing.Point(458, 5)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 23)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "Print"
        '
        'lblTitle
        '
        Me.lblTitle.AllowHtmlString = True
        Me.lblTitle.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.lblTitle.Appearance.Options.UseFont = True
        Me.lblTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(540, 36)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Title"
        '
        'tvw1
        '
        Me.tvw1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvw1.Location = New System.Drawing.Point(0, 0)
        Me.tvw1.Name = "tvw1"
        Me.tvw1.Size = New System.Drawing.Size(205, 396)
        Me.tvw1.TabIndex = 6
        '
        'pnlCars_ItemListTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainerControl1)
        Me.Name = "pnlCars_ItemListTree"
        Me.Size = New System.Drawing.Size(751, 396)
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.splitterResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitterResults.ResumeLayout(False)
        CType(Me.pnlResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlResults.ResumeLayout(False)
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvwMatches, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlActions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlActions.ResumeLayout(False)
        CType(Me.tvw1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents lblTitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlActions As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnPrint As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents splitterResults As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents pnlResults As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents grdItems As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvwMatches As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents CtlItemDetails1 As EPCLite.ctlItemDetails
    Friend WithEvents tvw1 As DevExpress.XtraTreeList.TreeList
End Class
