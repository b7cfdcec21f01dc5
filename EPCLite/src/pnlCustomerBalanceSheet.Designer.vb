<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlCustomerBalanceSheet
    Inherits DevExpress.XtraEditors.XtraUserControl

    'XtraUserControl overrides dispose to clean up the component list.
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
        Dim Transition1 As DevExpress.Utils.Animation.Transition = New DevExpress.Utils.Animation.Transition()
        Dim PushTransition1 As DevExpress.Utils.Animation.PushTransition = New DevExpress.Utils.Animation.PushTransition()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.btnReportDesigner = New DevExpress.XtraEditors.SimpleButton()
        Me.btnRefresh = New DevExpress.XtraEditors.SimpleButton()
        Me.dtDateTo = New DevExpress.XtraEditors.DateEdit()
        Me.dtDateFrom = New DevExpress.XtraEditors.DateEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.itmDateFrom = New DevExpress.XtraLayout.LayoutControlItem()
        Me.itmDateTo = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.itmReportDesigner = New DevExpress.XtraLayout.LayoutControlItem()
        Me.FooterWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.pnlDocumentLines = New System.Windows.Forms.Panel()
        Me.grdDetail = New DevExpress.XtraGrid.GridControl()
        Me.gvwDetail = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblDocumentHeader = New DevExpress.XtraEditors.LabelControl()
        Me.btnBack = New System.Windows.Forms.PictureBox()
        Me.btnPrint = New DevExpress.XtraEditors.SimpleButton()
        Me.grdMaster = New DevExpress.XtraGrid.GridControl()
        Me.gvwMaster = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.TransitionManager1 = New DevExpress.Utils.Animation.TransitionManager()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.dtDateTo.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtDateTo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtDateFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtDateFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itmDateFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itmDateTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.itmReportDesigner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDocumentLines.SuspendLayout()
        CType(Me.grdDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvwDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.btnBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdMaster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvwMaster, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.LayoutControl1)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.FooterWebBrowser)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.pnlDocumentLines)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.grdMaster)
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(570, 375)
        Me.SplitContainerControl1.SplitterPosition = 169
        Me.SplitContainerControl1.TabIndex = 1
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.btnReportDesigner)
        Me.LayoutControl1.Controls.Add(Me.btnRefresh)
        Me.LayoutControl1.Controls.Add(Me.dtDateTo)
        Me.LayoutControl1.Controls.Add(Me.dtDateFrom)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(169, 375)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'btnReportDesigner
        '
        Me.btnReportDesigner.Location = New System.Drawing.Point(6, 112)
        Me.btnReportDesigner.Name = "btnReportDesigner"
        Me.btnReportDesigner.Size = New System.Drawing.Size(157, 22)
        Me.btnReportDesigner.StyleController = Me.LayoutControl1
        Me.btnReportDesigner.TabIndex = 8
        Me.btnReportDesigner.Text = "ReportDesigner"
        Me.btnReportDesigner.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(6, 86)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(157, 22)
        Me.btnRefresh.StyleController = Me.LayoutControl1
        Me.btnRefresh.TabIndex = 6
        Me.btnRefresh.Text = "btnRefresh"
        '
        'dtDateTo
        '
        Me.dtDateTo.EditValue = Nothing
        Me.dtDateTo.Location = New System.Drawing.Point(6, 62)
        Me.dtDateTo.Name = "dtDateTo"
        Me.dtDateTo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtDateTo.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtDateTo.Size = New System.Drawing.Size(157, 20)
        Me.dtDateTo.StyleController = Me.LayoutControl1
        Me.dtDateTo.TabIndex = 5
        '
        'dtDateFrom
        '
        Me.dtDateFrom.EditValue = Nothing
        Me.dtDateFrom.Location = New System.Drawing.Point(6, 22)
        Me.dtDateFrom.Name = "dtDateFrom"
        Me.dtDateFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtDateFrom.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtDateFrom.Size = New System.Drawing.Size(157, 20)
        Me.dtDateFrom.StyleController = Me.LayoutControl1
        Me.dtDateFrom.TabIndex = 4
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.itmDateFrom, Me.itmDateTo, Me.LayoutControlItem3, Me.itmReportDesigner})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(4, 4, 4, 4)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(169, 375)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'itmDateFrom
        '
        Me.itmDateFrom.Control = Me.dtDateFrom
        Me.itmDateFrom.Location = New System.Drawing.Point(0, 0)
        Me.itmDateFrom.Name = "itmDateFrom"
        Me.itmDateFrom.Size = New System.Drawing.Size(161, 40)
        Me.itmDateFrom.Text = "DateFrom"
        Me.itmDateFrom.TextLocation = DevExpress.Utils.Locations.Top
        Me.itmDateFrom.TextSize = New System.Drawing.Size(47, 13)
        '
        'itmDateTo
        '
        Me.itmDateTo.Control = Me.dtDateTo
        Me.itmDateTo.Location = New System.Drawing.Point(0, 40)
        Me.itmDateTo.Name = "itmDateTo"
        Me.itmDateTo.Size = New System.Drawing.Size(161, 40)
        Me.itmDateTo.Text = "DateTo"
        Me.itmDateTo.TextLocation = DevExpress.Utils.Locations.Top
        Me.itmDateTo.TextSize = New System.Drawing.Size(47, 13)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.btnRefresh
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 80)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(161, 26)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'itmReportDesigner
        '
        Me.itmReportDesigner.Control = Me.btnReportDesigner
        Me.itmReportDesigner.Location = New System.Drawing.Point(0, 106)
        Me.itmReportDesigner.Name = "itmReportDesigner"
        Me.itmReportDesigner.Size = New System.Drawing.Size(161, 261)
        Me.itmReportDesigner.TextSize = New System.Drawing.Size(0, 0)
        Me.itmReportDesigner.TextVisible = False
        '
        'FooterWebBrowser
        '
        Me.FooterWebBrowser.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FooterWebBrowser.Location = New System.Drawing.Point(0, 315)
        Me.FooterWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.FooterWebBrowser.Name = "FooterWebBrowser"
        Me.FooterWebBrowser.Size = New System.Drawing.Size(396, 60)
        Me.FooterWebBrowser.TabIndex = 3
        '
        'pnlDocumentLines
        '
        Me.pnlDocumentLines.Controls.Add(Me.grdDetail)
        Me.pnlDocumentLines.Controls.Add(Me.Panel2)
        Me.pnlDocumentLines.Location = New System.Drawing.Point(115, 143)
        Me.pnlDocumentLines.Name = "pnlDocumentLines"
        Me.pnlDocumentLines.Size = New System.Drawing.Size(265, 173)
        Me.pnlDocumentLines.TabIndex = 2
        '
        'grdDetail
        '
        Me.grdDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDetail.Location = New System.Drawing.Point(0, 55)
        Me.grdDetail.MainView = Me.gvwDetail
        Me.grdDetail.Name = "grdDetail"
        Me.grdDetail.Size = New System.Drawing.Size(265, 118)
        Me.grdDetail.TabIndex = 1
        Me.grdDetail.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvwDetail})
        '
        'gvwDetail
        '
        Me.gvwDetail.GridControl = Me.grdDetail
        Me.gvwDetail.Name = "gvwDetail"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblDocumentHeader)
        Me.Panel2.Controls.Add(Me.btnBack)
        Me.Panel2.Controls.Add(Me.btnPrint)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(265, 55)
        Me.Panel2.TabIndex = 2
        '
        'lblDocumentHeader
        '
        Me.lblDocumentHeader.AllowHtmlString = True
        Me.lblDocumentHeader.Appearance.Options.UseTextOptions = True
        Me.lblDocumentHeader.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lblDocumentHeader.Location = New System.Drawing.Point(36, 3)
        Me.lblDocumentHeader.Name = "lblDocumentHeader"
        Me.lblDocumentHeader.Size = New System.Drawing.Size(66, 13)
        Me.lblDocumentHeader.TabIndex = 1
        Me.lblDocumentHeader.Text = "LabelControl1"
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.Color.Transparent
        Me.btnBack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnBack.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBack.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnBack.Location = New System.Drawing.Point(0, 0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(30, 55)
        Me.btnBack.TabIndex = 0
        Me.btnBack.TabStop = False
        '
        'btnPrint
        '
        Me.btnPrint.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnPrint.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPrint.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnPrint.Location = New System.Drawing.Point(201, 0)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(64, 55)
        Me.btnPrint.TabIndex = 7
        Me.btnPrint.Text = "Print"
        '
        'grdMaster
        '
        Me.grdMaster.Location = New System.Drawing.Point(0, 14)
        Me.grdMaster.MainView = Me.gvwMaster
        Me.grdMaster.Name = "grdMaster"
        Me.grdMaster.Size = New System.Drawing.Size(380, 123)
        Me.grdMaster.TabIndex = 0
        Me.grdMaster.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvwMaster})
        '
        'gvwMaster
        '
        Me.gvwMaster.GridControl = Me.grdMaster
        Me.gvwMaster.Name = "gvwMaster"
        '
        'TransitionManager1
        '
        Me.TransitionManager1.FrameInterval = 2500
        Transition1.Control = Me.SplitContainerControl1.Panel2
        Transition1.TransitionType = PushTransition1
        Me.TransitionManager1.Transitions.Add(Transition1)
        '
        'pnlCustomerBalanceSheet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainerControl1)
        Me.Name = "pnlCustomerBalanceSheet"
        Me.Size = New System.Drawing.Size(570, 375)
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.dtDateTo.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtDateTo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtDateFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtDateFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itmDateFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itmDateTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.itmReportDesigner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDocumentLines.ResumeLayout(False)
        CType(Me.grdDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvwDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.btnBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdMaster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvwMaster, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents btnRefresh As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents dtDateTo As DevExpress.XtraEditors.DateEdit
    Friend WithEvents dtDateFrom As DevExpress.XtraEditors.DateEdit
    Friend WithEvents itmDateFrom As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents itmDateTo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnlDocumentLines As Panel
    Friend WithEvents grdDetail As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvwDetail As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Panel2 As Panel
    Friend WithEvents lblDocumentHeader As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnBack As PictureBox
    Friend WithEvents grdMaster As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvwMaster As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents TransitionManager1 As DevExpress.Utils.Animation.TransitionManager
    Friend WithEvents FooterWebBrowser As WebBrowser
    Friend WithEvents btnPrint As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnReportDesigner As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents itmReportDesigner As DevExpress.XtraLayout.LayoutControlItem
End Class
