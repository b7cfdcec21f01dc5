' Shows a customer's balance sheet for a date range in a master grid, and swaps in the lines of a
' clicked document with an animated transition. InitControls sets up the grids, the dates and the
' click and style handlers. OnPanelGotFocus loads the master the first time the panel gets focus,
' and again whenever InvalidateData has flagged the data stale. FillMaster fills the grid and an
' optional HTML footer, and returns to the master view. A DocumentCode click runs FillDetail,
' which loads the lines, DocHeader and the header label before showing the lines panel; Back,
' Print and the designer work from that state.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraBars
Imports DevExpress.Utils
Imports System.IO
Imports Newtonsoft.Json
Imports DevExpress.XtraReports.UI

Public Class pnlCustomerBalanceSheet
	Implements IMainPanel

	''' <summary>
	''' Set by InvalidateData and cleared only at the end of a FillMaster that completes, so a
	''' failed load leaves the data flagged stale.
	''' </summary>
	Private _invalidData As Boolean = False
	''' <summary>
	''' Toggled by the focus callbacks; InvalidateData reloads at once only while this is true,
	''' otherwise the reload waits for the next focus.
	''' </summary>
	Private _hasFocus As Boolean = False
	Private _isActivated As Boolean = False
	Private _isInitialized As Boolean = False

	Public Sub New()
		InitializeComponent()
	End Sub

	''' <summary>
	''' Footer template cache; an empty string means it has not been loaded yet, so the template is
	''' fetched on the first footer that has data.
	''' </summary>
	Private _htmlFormat As String = ""
	''' <summary>
	''' Holds the column/value pairs of the one-row second table returned with document lines.
	''' PopulateDocHeader replaces it and HideDetails clears it; keys ignore case.
	''' </summary>
	Private DocHeader As New Dictionary(Of String, Object)(StringComparer.InvariantCultureIgnoreCase)

	Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode
	End Sub

	Public ReadOnly Property Control As System.Windows.Forms.UserControl Implements IMainPanel.Control
		Get
			Return Me
		End Get
	End Property
	Public Property IsActivated As Boolean Implements IMainPanel.IsActivated
		Get
			Return _isActivated
		End Get
		Set(value As Boolean)
			_isActivated = value
		End Set
	End Property

	Public Sub ExecuteCommand(commandName As String, arg As String) Implements IMainPanel.ExecuteCommand
	End Sub

	Public Sub InitControls() Implements IMainPanel.InitControls
		' The designer item stays hidden unless the user has the "Dev" role, and even then its
		' button needs the second role to be visible.
		itmReportDesigner.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
		If Root.DataService.IsInRole("Dev") Then
			btnReportDesigner.Visible = Root.DataService.IsInRole("Devdd")
			itmReportDesigner.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
		End If

		btnPrint.Image = Utility.GetResImage("Print48")
		btnPrint.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft

		btnPrint.BringToFront()

		dtDateTo.DateTime = Date.Now.Date
		' With the default of 30 days back, the range runs from 30 days before today to today,
		' both at midnight.
		dtDateFrom.DateTime = dtDateTo.DateTime.AddDays(-1 * Root.Settings.GetSetting("CustomerBalanceSheet.DaysBack", 30))

		btnBack.Image = Utility.GetResImage("Back")


		InitGrid(gvwMaster, "CustomerBalanceSheet")
		InitGrid(gvwDetail, "DocumentLines")
		gvwDetail.OptionsSelection.MultiSelect = True
		gvwDetail.OptionsSelection.MultiSelectMode = GridMultiSelectMode.CellSelect

		gvwMaster.OptionsSelection.MultiSelect = True
		gvwMaster.OptionsSelection.MultiSelectMode = GridMultiSelectMode.CellSelect

		' The lines panel and the master grid both fill the same area; only visibility decides
		' which one shows, and HideDetails/ShowDetails switch between them.
		pnlDocumentLines.Dock = DockStyle.Fill
		pnlDocumentLines.Visible = False

		grdMaster.Dock = DockStyle.Fill
		grdMaster.Visible = True
		FooterWebBrowser.Visible = False

		' These handlers are attached in code rather than with Handles, so InitControls expects to
		' be called once per panel or each click would run twice.
		AddHandler gvwMaster.RowCellClick, AddressOf gvwMaster_RowCellClick
		AddHandler gvwDetail.RowCellClick, AddressOf gvwDetal_RowCellClick

		AddHandler gvwMaster.RowStyle, AddressOf gvwMaster_RowStyle

		Translate()
		_isInitialized = True
	End Sub

	''' <summary>
	''' Row appearance read from a JSON setting named "GridRowStyle." plus the style name; the
	''' properties map one to one onto the grid row appearance.
	''' </summary>
	Private Class GridRowStyle
		Public Property ForeColor As Color
		Public Property FontStyleDelta As FontStyle
		Public Property BackColor As Color


		''' <summary>
		''' Shared across all instances and kept for the life of the process; missing or unparsable
		''' settings are cached as Nothing, so they are looked up only once.
		''' </summary>
		Private Shared cache As New Dictionary(Of String, GridRowStyle)(StringComparer.InvariantCultureIgnoreCase)
		Public Shared Function [Get](name As String) As GridRowStyle
			If Not cache.ContainsKey(name) Then
				Dim json = Root.Settings.GetSetting("GridRowStyle." & name, "")
				If String.IsNullOrEmpty(json) Then
					cache(name) = Nothing
				Else
					Try
						Dim style = JsonConvert.DeserializeObject(Of GridRowStyle)(json)
						cache(name) = style
					Catch ex As Exception
						cache(name) = Nothing
					End Try
				End If
			End If
			Return cache(name)
		End Function
	End Class

	Private Sub gvwMaster_RowStyle(sender As Object, e As RowStyleEventArgs)
		If gvwMaster.DataSource Is Nothing Then
			Return
		End If
		Dim row = gvwMaster.GetDataRow(e.RowHandle)
		' The RowStyle column is optional; rows without it, or with an empty value or an unknown
		' style, keep the default appearance.
		If row IsNot Nothing AndAlso row.Table.Columns.Contains("RowStyle") Then
			Dim styleName = row("RowStyle").ToString
			If Not String.IsNullOrEmpty(styleName) Then
				Dim style = GridRowStyle.Get(styleName)
				If style IsNot Nothing Then
					e.Appearance.ForeColor = style.ForeColor
					e.Appearance.FontStyleDelta = style.FontStyleDelta
					e.Appearance.BackColor = style.BackColor
				End If

			End If
		End If
	End Sub

	Public Sub Translate()
		Root.Translator.TranslateControl(Me)
		Root.Translator.TranslateGridControl(gvwMaster)
		Root.Translator.TranslateGridControl(gvwDetail)
		Root.Translator.TranslateLayoutControl(LayoutControl1)
	End Sub

	Public Sub InvalidateData() Implements IMainPanel.InvalidateData
		_invalidData = True
		' Both branches reload while the panel has focus; without focus only the flag is set, and
		' OnPanelGotFocus reloads later.
		If _hasFocus AndAlso grdMaster.DataSource IsNot Nothing Then
			FillMaster()
		ElseIf _hasFocus Then
			FillMaster()
		End If
	End Sub

	Private Sub FillMaster()

		' Passing Nothing resets DocHeader to an empty dictionary, since no document is open after
		' a master reload.
		PopulateDocHeader(Nothing)

		Dim qry As String = "epc02_GetCustomerBalanceSheet"
		Dim args As New Dictionary(Of String, Object)(StringComparer.InvariantCultureIgnoreCase)
		args.Add("CustomerCode", Root.DataService.CustomerCode)
		args.Add("DateFrom", dtDateFrom.DateTime)
		args.Add("DateTo", dtDateTo.DateTime)

		' The procedure takes its parameters by position in the order customer, start date, end
		' date; the dictionary only names them.
		Dim ds As DataSet = Root.DataService.GetData("remote", qry, New Object() {args.Item("CustomerCode"), args.Item("DateFrom"), args.Item("DateTo")})
		grdMaster.DataSource = ds.Tables(0)
		gvwMaster.BestFitColumns()
		' Any open document view is closed because its lines belong to the data that was just
		' replaced.
		HideDetails()
		PopulateFooter(ds)
		_invalidData = False
	End Sub

	Private Sub PopulateFooter(data As DataSet)
		' The footer needs a second table with exactly one row; no second table, or zero or two
		' rows in it, hides the footer.
		If data Is Nothing OrElse data.Tables.Count = 1 OrElse data.Tables(1).Rows.Count <> 1 Then
			FooterWebBrowser.Visible = False
			Return
		End If
		FooterWebBrowser.Height = Root.Settings.GetSetting("CustomerBalanceSheetFooter.Height", 60)
		FooterWebBrowser.Visible = True
		' Bringing the filled grid to the front makes WinForms dock it last, so it takes only the
		' space the other docked controls leave.
		grdMaster.BringToFront()

		Dim row = data.Tables(1).Rows(0)

		If _htmlFormat = "" Then
			_htmlFormat = Utility.GetHtml("CustomerBalanceSheetFooter")
		End If

		Dim documentText As String = ""
		Try
			' A template that fails to format shows the exception message in the footer instead of
			' aborting the refresh.
			documentText = Utility.FormatHtmlLabel(_htmlFormat, row)
		Catch ex2 As Exception
			documentText = ex2.Message
		End Try

		FooterWebBrowser.DocumentText = documentText
		FooterWebBrowser.IsWebBrowserContextMenuEnabled = Root.DataService.IsInAnyRole({"Dev", "Admin"})
	End Sub

	Private Sub FillDetail()
		Dim row = gvwMaster.GetFocusedDataRow
		Dim documentId As String = row.Item("DocumentId").ToString

		' Rows with no DocumentId, or with HasLines false, do nothing and leave the current view
		' as it is.
		If String.IsNullOrEmpty(documentId) OrElse Not CType(row.Item("HasLines"), Boolean) Then
			Return
		End If

		Dim qry As String = "epc02_GetDocumentLines"

		Dim ds As System.Data.DataSet
		Try
			' A failed call shows the message and keeps the master view; DocHeader and the print
			' button are left unchanged.
			ds = Root.DataService.GetRemoteData(qry, documentId)
		Catch ex As Exception
			Utility.ShowError(ex.Message)
			Return
		End Try

		PopulateDocHeader(ds)

		btnPrint.Enabled = True
		grdDetail.DataSource = ds.Tables(0)
		gvwDetail.BestFitColumns()

		' The header comes from the clicked row unless the procedure returns a second table with
		' rows, whose first row is then used.
		If ds.Tables.Count = 1 OrElse ds.Tables(1).Rows.Count = 0 Then
			lblDocumentHeader.Text = Utility.FormatHtmlLabel(Root.Settings.GetSetting("HtmlFormat_DocumentHeader"), row)
		Else
			row = ds.Tables(1).Rows(0)
			lblDocumentHeader.Text = Utility.FormatHtmlLabel(Root.Settings.GetSetting("HtmlFormat_DocumentHeader"), row)
		End If
		ShowDetails()
	End Sub

	''' <summary>
	''' Rebuilds DocHeader from scratch and fills it only when a second table exists with exactly
	''' one row; in every other case it stays empty.
	''' </summary>
	Private Sub PopulateDocHeader(data As DataSet)
		DocHeader = New Dictionary(Of String, Object)(StringComparer.InvariantCultureIgnoreCase)
		If data IsNot Nothing AndAlso data.Tables.Count > 1 Then
			Dim dt As DataTable = data.Tables(1)
			If dt.Rows.Count = 1 Then
				For Each dc As DataColumn In dt.Columns
					DocHeader(dc.ColumnName) = dt.Rows(0)(dc)
				Next
			End If
		End If
	End Sub

	Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click
		FillMaster()
	End Sub

	Private Sub InitGrid(gvw As GridView, code As String)
		Utility.SetupBaseGrid(gvw)
		gvw.OptionsBehavior.Editable = False

		' Each column named in the setting list is added visible and read-only, then turned into a
		' link if SetupKnownColumn knows it.
		For Each col As String In Root.Settings.GetList("Grid_" & code & "_VisibleColumns")
			Dim gc As DevExpress.XtraGrid.Columns.GridColumn = gvw.Columns.AddField(col)
			gc.Visible = True
			gc.OptionsColumn.AllowEdit = False
			SetupKnownColumn(gc)
		Next

		Utility.SetupKnownColumns(gvw, code)

	End Sub

	Private Sub SetupKnownColumn(gridCol As DevExpress.XtraGrid.Columns.GridColumn)
		If gridCol Is Nothing OrElse String.IsNullOrEmpty(gridCol.FieldName) Then
			Return
		End If

		' Names are matched ignoring case. These two columns render as hyperlinks and are the only
		' ones the RowCellClick handlers react to.
		If gridCol.FieldName.ToLowerInvariant() = "DocumentCode".ToLowerInvariant() Then
			Dim rep As New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
			gridCol.ColumnEdit = rep
			gridCol.OptionsColumn.AllowEdit = True
		End If
		If gridCol.FieldName.ToLowerInvariant() = "ItemCode".ToLowerInvariant() Then
			Dim rep As New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit
			gridCol.OptionsColumn.AllowEdit = True
			gridCol.ColumnEdit = rep
		End If
	End Sub

	''' <summary>
	''' Runs FillDetail with an event-handler signature, so it can be attached to any event.
	''' </summary>
	Private Sub ShowDocumentLines(sender As Object, e As EventArgs)
		FillDetail()
	End Sub

	Private Sub ShowItem()
		Dim itemcode = gvwDetail.GetFocusedDataRow.Item("ItemCode").ToString
		Dim frm As New frmItemDetail
		frm.ShowItem(itemcode, False)
	End Sub

	''' <summary>
	''' Only clicks on a DocumentCode cell open the document lines; clicks on other columns are
	''' ignored.
	''' </summary>
	Private Sub gvwMaster_RowCellClick(sender As Object, e As RowCellClickEventArgs)
		If Not String.IsNullOrEmpty(e.Column.FieldName) AndAlso e.Column.FieldName.ToLowerInvariant() = "DocumentCode".ToLowerInvariant() Then
			FillDetail()
		End If
	End Sub

	Private Sub gvwDetal_RowCellClick(sender As Object, e As RowCellClickEventArgs)
		If Not String.IsNullOrEmpty(e.Column.FieldName) AndAlso e.Column.FieldName.ToLowerInvariant() = "ItemCode".ToLowerInvariant() Then
			ShowItem()
		End If
	End Sub

	Private Sub btnBack_Click(sender As System.Object, e As System.EventArgs) Handles btnBack.Click
		HideDetails()
	End Sub

	''' <summary>
	''' DocHeader is cleared and Print disabled even when the master is already showing; the
	''' transition runs only when the view actually switches.
	''' </summary>
	Private Sub HideDetails()
		DocHeader.Clear()
		btnPrint.Enabled = False

		If Not grdMaster.Visible Then
			' The transition captures Panel2 before the visibility change and animates to the new
			' state at EndTransition.
			TransitionManager1.StartTransition(SplitContainerControl1.Panel2)
			grdMaster.BringToFront()
			grdMaster.Visible = True
			pnlDocumentLines.Visible = False
			TransitionManager1.EndTransition()
		End If
	End Sub
	Private Sub ShowDetails()
		If Not pnlDocumentLines.Visible Then
			TransitionManager1.StartTransition(SplitContainerControl1.Panel2)
			pnlDocumentLines.BringToFront()
			pnlDocumentLines.Visible = True
			grdMaster.Visible = False
			TransitionManager1.EndTransition()
		End If
	End Sub


	''' <summary>
	''' Set only after the first FillMaster on focus returns, so if that load throws, the next focus
	''' tries again.
	''' </summary>
	Private _dataLoaded As Boolean = False
	Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
		_hasFocus = True
		If Not _dataLoaded OrElse _invalidData Then
			FillMaster()
			_dataLoaded = True
		End If
	End Sub

	Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus
		_hasFocus = False
	End Sub

	Public Sub SetInitializationArgs(args As String) Implements IMainPanel.SetInitializationArgs
	End Sub

	Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
		' Printing works only while the document lines are shown; if the detail source is not a
		' DataTable in a DataSet, the cast error is swallowed and nothing happens.
		If pnlDocumentLines.Visible = False Then
			Return
		End If
		Dim dsData As DataSet = Nothing
		Try
			dsData = CType(grdDetail.DataSource, DataTable).DataSet
		Catch ex As Exception
		End Try
		If dsData Is Nothing Then
			Return
		End If

		' The report is bound to the whole DataSet, so its layout can use the lines table and any
		' header table returned with it.
		Dim xr As New XtraReport
		xr.DataSource = dsData
		Dim rep As Byte() = Utility.GetReport("OrderReport")
		Dim ms As New MemoryStream(rep)
		xr.LoadLayout(ms)
		Dim tool As New ReportPrintTool(xr, False)
		tool.ShowRibbonPreviewDialog()
	End Sub

	''' <summary>
	''' Puts the header in the left slot of the page header, leaving the centre and right slots
	''' empty. The printing system is disposed once the preview dialog returns.
	''' </summary>
	Private Shared Sub PrintGrid(grd As DevExpress.XtraGrid.GridControl, header As String)
		Dim ps As New DevExpress.XtraPrinting.PrintingSystem()
		Dim link As New DevExpress.XtraPrinting.PrintableComponentLink()

		ps.Links.Add(link)
		link.Component = grd

		If Not String.IsNullOrEmpty(header) Then
			Dim pageHeaderFooter As DevExpress.XtraPrinting.PageHeaderFooter = CType(link.PageHeaderFooter, DevExpress.XtraPrinting.PageHeaderFooter)
			pageHeaderFooter.Header.Content.Clear()
			pageHeaderFooter.Header.Content.AddRange(New String() {header, [String].Empty, [String].Empty})
		End If

		link.CreateDocument()
		link.ShowRibbonPreviewDialog(Root.MainForm.DefaultLookAndFeel1.LookAndFeel)

		ps.Dispose()
	End Sub

	Private Sub btnReportDesigner_Click(sender As System.Object, e As System.EventArgs) Handles btnReportDesigner.Click
		' Uses the same guard as printing: it needs the lines view and a DataSet behind the detail
		' grid. The form is disposed after ShowDesign returns.
		If pnlDocumentLines.Visible = False Then
			Return
		End If
		Dim dsData As DataSet = Nothing
		Try
			dsData = CType(grdDetail.DataSource, DataTable).DataSet
		Catch ex As Exception
		End Try
		If dsData Is Nothing Then
			Return
		End If

		Dim frm As New frmReportDesigner
		frm.ShowDesign(dsData)
		frm.Dispose()
	End Sub
End Class
