''' <summary>
''' Shows an item's cross-reference rows in a grid and lets the user jump to a referenced number by
''' double-clicking a row. Initialize runs InitControls once, which applies the saved "ItemCross"
''' grid layout and hides the column headers. Populate loads a DataTable from Root.DataService for
''' ItemCode and TcdMode, binds and translates it, and on its first call makes only the RefNo column
''' editable. gridHasSetup is set by InitControls and read by Populate, so Initialize should run
''' before Populate for the saved layout to be used.
''' </summary>
Public Class pnlItemCross
    Implements IItemDetailPanel

    Public Property PanelName As String Implements IItemDetailPanel.PanelName
    Public Property ItemCode As String Implements IItemDetailPanel.ItemCode
    Public Property TcdMode As Boolean Implements IItemDetailPanel.TcdMode
    ''' <summary>
    ''' True only when SetUpGrid produced columns; while False, every Populate asks
    ''' Utility.SetupDynamicColumns to build columns from the bound data.
    ''' </summary>
    Private gridHasSetup As Boolean = False
    Public Property OwnerForm As frmItemDetail Implements IItemDetailPanel.OwnerForm
    ''' <summary>
    ''' Makes the editable-column rules apply on the first Populate only; later calls leave the
    ''' column options as they already are.
    ''' </summary>
    Private _editableFixed As Boolean = False
    Private _isInitialized As Boolean = False

    Public Sub Populate() Implements IItemDetailPanel.Populate
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim dt As DataTable = Root.DataService.GetItemCross(Me.ItemCode, Me.TcdMode)
            Me.GridControl1.DataSource = dt
            Root.Translator.TranslateGridControl(Me.GridView1)
            ' Columns are generated dynamically only when no stored layout defined them.
            If Not gridHasSetup Then Utility.SetupDynamicColumns(Me.GridView1)
            Me.GridView1.BestFitColumns()
        Catch ex As Exception
            Utility.ShowError(ex.Message)
            ' On any failure the grid is unbound, so it does not keep showing the previous item's
            ' rows.
            Me.GridControl1.DataSource = Nothing
        End Try
        ' Placed after the Try block so the cursor is reset after both success and failure.
        Me.Cursor = Cursors.Default

        If Not _editableFixed Then
            Me.GridView1.OptionsBehavior.Editable = True
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In Me.GridView1.Columns
                ' The match ignores case, so "RefNo" and "REFNO" both count as the one editable
                ' column.
                If col.FieldName.ToLower = "refno" Then
                    col.OptionsColumn.AllowEdit = True
                Else
                    col.OptionsColumn.AllowEdit = False
                End If
            Next
            _editableFixed = True
        End If


    End Sub

    Public ReadOnly Property Control As Control Implements IItemDetailPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub Translate() Implements IItemDetailPanel.Translate
        Root.Translator.TranslateGridControl(Me.GridView1)
    End Sub

    Public Sub Initialize() Implements IItemDetailPanel.Initialize
        If _isInitialized = False Then
            InitControls()
            _isInitialized = True
        End If
    End Sub

    Private Sub InitControls()
        Utility.SetUpGrid(Me.GridView1, "ItemCross")
        Me.GridView1.OptionsView.ShowColumnHeaders = False
        Me.GridView1.OptionsView.ColumnAutoWidth = True
        ' If SetUpGrid added no columns, the flag stays False and Populate falls back to dynamic
        ' columns.
        If Me.GridView1.Columns.Count > 0 Then gridHasSetup = True
    End Sub

    Private Sub GridView1_DoubleClick(sender As Object, e As EventArgs) Handles GridView1.DoubleClick
        Dim row As DataRow = Me.GridView1.GetFocusedDataRow
        If row IsNot Nothing Then
            ' Reads the field by the exact name "RefNo"; a table without that column fails here.
            Dim refno As String = row.Item("RefNo").ToString
            Root.MainForm.SendCommand("SearchDirect", "GoToRefNo", refno, True)
        End If
    End Sub

End Class
