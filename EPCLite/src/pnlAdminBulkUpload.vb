''' <summary>
''' Bulk-edits one entity's rows in a grid: a template table is loaded from a stored procedure named
''' "bu_" plus the entity name, the user pastes or drops tab-separated text into it, and the whole
''' table is sent back as XML to the same procedure. InitPanel must run first, because it builds
''' _inf from the panel name and configures the grid, and FillTemplate, ImportText and UploadData
''' all read _inf. The template is fetched on the first SetActive call and again on Refresh, and
''' each load replaces the grid's data source and columns. Imports and uploads both work on the
''' DataTable currently bound to grd.
''' </summary>
Public Class pnlAdminBulkUpload
    Implements IAdminPanel

    Private _pInf As PanelInfo
    Private _initParam As String
    Private _inf As BuViewInfo
    ''' <summary>
    ''' Set by the first SetActive so that the template is fetched only once; later reloads come
    ''' from the Refresh button.
    ''' </summary>
    Private _isLoaded As Boolean = False

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public ReadOnly Property Control() As System.Windows.Forms.Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Property PanelInfo() As PanelInfo Implements IAdminPanel.PanelInfo
        Get
            Return _pInf
        End Get
        Set(ByVal value As PanelInfo)
            _pInf = value
        End Set
    End Property

    Public Sub InitPanel() Implements IAdminPanel.InitPanel
        ' Must come before InitGrid, which reads ShowFindPanel from _inf.
        _inf = New BuViewInfo(_pInf.Name)
        titleLabel.Text = Root.Translator.TryGetString("BulkUploadPanel." + _inf.Name + ".Title", _inf.Name)

        titleLabel.ToolTip = titleLabel.Text
        InitGrid()

        Root.Translator.TranslateControl(Me)
        For Each it As DevExpress.XtraBars.BarItem In BarManager1.Items
            If Not String.IsNullOrEmpty(it.Name) AndAlso it.Name.StartsWith("btn") Then
                ' Captions come from the translation key "<name>.Text"; without a translation the
                ' name minus its "btn" prefix is shown, e.g. btnUpload shows "Upload".
                it.Caption = Root.Translator.TryGetString(it.Name & ".Text", it.Name.Substring(3))
            End If
        Next
    End Sub

    Public Sub RefreshData() Implements IAdminPanel.RefreshData
        FillTemplate()
    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive
        ' isActive is not read, so the first call triggers the load whether the panel is being
        ' shown or hidden.
        If Not _isLoaded Then
            RefreshData()
        End If
        _isLoaded = True
    End Sub

    Public Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam
        ' Nobody need it
    End Sub

    Private Sub InitGrid()
        EPCLite.Utility.SetupBaseGrid(gvw)
        With gvw.OptionsBehavior
            .AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            .AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
            .Editable = True
        End With
        gvw.OptionsSelection.MultiSelect = True
        gvw.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CellSelect

        grd.AllowDrop = True

        gvw.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom

        gvw.OptionsView.ShowIndicator = True
        RefreshIndicatorWidth()
        AddHandler gvw.CustomDrawRowIndicator, AddressOf gvw_CustomDrawRowIndicator

        If _inf.ShowFindPanel Then
            gvw.ShowFindPanel()
        End If
    End Sub

    ''' <summary>
    ''' Sizes the indicator column to the measured width of the row count as text plus 40 pixels;
    ''' e.g. 1500 rows measures "1500". Called after each load or import because the row count
    ''' changes.
    ''' </summary>
    Private Sub RefreshIndicatorWidth()
        Dim g As System.Drawing.Graphics = Me.grd.CreateGraphics()
        Dim s As String = gvw.RowCount.ToString
        Dim newWidth As Single = g.MeasureString(s, Me.grd.Font).Width

        g.Dispose()
        gvw.IndicatorWidth = CInt(newWidth) + 40
    End Sub

    Private Sub gvw_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs)
        ' Negative handles, such as the new-item row, keep their default indicator.
        If e.RowHandle < 0 Then Return
        e.Info.DisplayText = (e.RowHandle + 1).ToString()
    End Sub

    Private Sub ImportText(txt As String)
        ' Without a loaded template there are no columns to map the text onto.
        If Me.grd.DataSource Is Nothing Then Return

        Dim dt As DataTable = CType(Me.grd.DataSource, DataTable)
        ' Existing rows are discarded, so an import replaces the grid contents rather than
        ' appending.
        dt.Clear()
        dt.AcceptChanges()

        ' The first line is a header of column names; lines split on Environment.NewLine and cells
        ' on tabs, the layout of text copied from a spreadsheet.
        Dim rows As String() = txt.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
        Dim colNames As String() = rows(0).Split(New String() {vbTab}, StringSplitOptions.None)
        ' Maps each text column position to a DataTable ordinal, or -1 when the header name has no
        ' matching column; e.g. header "Code, Foo, Name" against table columns Name, Code gives
        ' 0→1, 1→-1, 2→0.
        Dim fieldOrders As New Dictionary(Of Integer, Integer)

        For colIdx As Integer = 0 To colNames.Length - 1
            If dt.Columns.Contains(colNames(colIdx)) Then
                fieldOrders(colIdx) = dt.Columns(colNames(colIdx)).Ordinal
            Else
                fieldOrders(colIdx) = -1
            End If
        Next

        Dim rowValues As DataRow
        Dim cellVals As String()
        Dim imported As Integer
        Dim cell As String
        Dim keyStr As String
        Dim keys As New Dictionary(Of String, String)
        Dim keyFields As String() = _inf.KeyFields

        For i As Integer = 1 To rows.Length - 1
            cellVals = rows(i).Split(New String() {vbTab}, StringSplitOptions.None)

            rowValues = dt.NewRow()
            imported = 0

            For colIdx As Integer = 0 To colNames.Length - 1
                Dim idx As Integer = fieldOrders(colIdx)
                If idx = -1 Then Continue For
                ' Lines with fewer cells than the header leave their trailing fields unset.
                If colIdx > cellVals.Length - 1 Then Continue For

                cell = cellVals(colIdx).TrimEnd()

                ' Empty cells are not assigned, so the field keeps the new row's default.
                If Not String.IsNullOrEmpty(cell) Then
                    Try
                        ' The string is converted to the column's type; if that fails, the error
                        ' is shown and the field stays unset while the row can still be added.
                        rowValues(idx) = cell
                        imported = imported + 1
                    Catch ex As Exception
                        Utility.ShowError(ex.Message)
                    End Try
                End If
            Next

            ' Key values are joined with "|" and lowercased, so "AB","x" gives "ab|x" and differs
            ' from "AB|X" only in case; the first line with a key wins and later ones are skipped.
            If keyFields.Length > 0 Then
                ' Check for duplicate
                Dim lstKeyVals As New List(Of String)
                For Each kf As String In keyFields
                    lstKeyVals.Add(rowValues(kf).ToString())
                Next
                keyStr = String.Join("|", lstKeyVals.ToArray()).ToLowerInvariant()
                If keys.ContainsKey(keyStr) Then
                    Continue For
                End If
                keys(keyStr) = "ok"
            End If
            ' Lines that filled no field, such as a blank final line, are not added.
            If imported > 0 Then
                Try
                    ' A ConstraintException, e.g. from the primary key set in FillTemplate, drops
                    ' the row without a message; other errors are shown.
                    dt.Rows.Add(rowValues)
                Catch ex As System.Data.ConstraintException
                Catch ex As Exception
                    Utility.ShowError(ex.Message)
                End Try
            End If
        Next
        ' Leaves every imported row Unchanged; the upload writes the whole table regardless of row
        ' state.
        dt.AcceptChanges()
        RefreshIndicatorWidth()
    End Sub

    Private Sub ImportClipboard()
        Dim txt As String = Clipboard.GetText()
        If Not String.IsNullOrEmpty(txt) Then
            ImportText(txt)
        End If
    End Sub

    Private Sub UploadData()
        Dim sb As New System.Text.StringBuilder
        Dim dt As DataTable = CType(Me.grd.DataSource, DataTable)
        ' With these names and attribute mapping, the XML takes the form <data><row Col="value"
        ' .../></data>.
        dt.TableName = "row"
        dt.DataSet.DataSetName = "data"
        For Each dc As DataColumn In dt.Columns
            dc.ColumnMapping = MappingType.Attribute
            If dc.DataType.Equals(GetType(DateTime)) Then
                ' Unspecified makes dates serialize without a time zone offset.
                dc.DateTimeMode = DataSetDateTime.Unspecified
            End If
        Next
        dt.WriteXml(New IO.StringWriter(sb))

        Dim storProc As String = "bu_" & _inf.EntityName
        ' Same procedure as the template load, called with the action "set_data" and the XML as
        ' its argument.
        Dim dst As DataSet = Root.DataService.GetData(_inf.Storage, storProc,
                                                New Object() {"set_data", sb.ToString()})
        ' The grid is replaced only by a result table with more than one column; the success
        ' message appears whenever GetData returns without throwing.
        If dst IsNot Nothing AndAlso dst.Tables.Count > 0 AndAlso dst.Tables(0).Columns.Count > 1 Then
            Me.grd.DataSource = dst.Tables(0)
        End If
        MessageBox.Show("SUCCESS!")
    End Sub

    Private Sub grd_DragEnter(sender As Object, e As DragEventArgs) Handles grd.DragEnter
        ' Only text drops are accepted, matching what ImportText parses.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub grd_DragDrop(sender As Object, e As DragEventArgs) Handles grd.DragDrop
        ImportText(e.Data.GetData(DataFormats.Text).ToString())
    End Sub

    Private Sub FillTemplate()
        Dim storProc As String = "bu_" & _inf.EntityName

        ' Detaching and clearing columns first lets the grid generate its columns from the new
        ' table's schema.
        grd.DataSource = Nothing
        gvw.Columns.Clear()
        Dim dt As DataTable = Root.DataService.GetData(_inf.Storage, storProc,
                                                New Object() {_inf.RefreshAction, ""}).Tables(0)

        ' A primary key on KeyFields makes Rows.Add raise ConstraintException for a repeated key.
        If _inf.KeyFields.Length > 0 Then
            Dim keys As New List(Of DataColumn)
            For Each s As String In _inf.KeyFields
                keys.Add(dt.Columns(s))
            Next
            dt.PrimaryKey = keys.ToArray()
        End If

        grd.DataSource = dt

        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvw.Columns
            ' Captions show raw field names, which must match the header line of imported text.
            col.Caption = col.FieldName
        Next

        For Each rf As String In _inf.ReadOnlyFields
            gvw.Columns.ColumnByFieldName(rf).OptionsColumn.ReadOnly = True
        Next

        RefreshIndicatorWidth()
    End Sub

    Private Sub btnRefresh_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRefresh.ItemClick
        RefreshData()
    End Sub

    Private Sub btnImportClipboard_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImportClipboard.ItemClick
        Try
            ImportClipboard()
        Catch ex As Exception
            Utility.ShowError(ex.Message)
        End Try
    End Sub

    Private Sub btnUpload_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnUpload.ItemClick
        Try
            UploadData()
        Catch ex As Exception
            Utility.ShowError(ex.Message)
        End Try
    End Sub

    Private Sub btnExport_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExport.ItemClick
        ' Export goes through the print preview, which offers the export formats.
        gvw.ShowRibbonPrintPreview()
    End Sub
End Class
