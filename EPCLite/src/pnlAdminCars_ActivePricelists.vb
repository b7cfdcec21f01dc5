' Lists pricelist rows from the database in a read-only grid and lets an administrator toggle each
' row's IsActive flag by clicking that cell. InitPanel configures the grid, hooks the cell-click
' handler and loads the data. A click on the IsActive column calls a stored procedure with the
' negated flag and then updates the local row to match. RefreshData reloads the whole table.
Imports System.Windows.Forms
Imports DevExpress.XtraGrid.Views.Grid
Public Class pnlAdminCars_ActivePricelists
    Implements IAdminPanel

    Public Sub New() 
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public ReadOnly Property Control As Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Private _PanelInfo As PanelInfo
    Public Property PanelInfo As PanelInfo Implements IAdminPanel.PanelInfo
        Get
            Return _PanelInfo
        End Get
        Set(value As PanelInfo)
            _PanelInfo = value
        End Set
    End Property
    Public Sub InitPanel() Implements IAdminPanel.InitPanel
        ' Editing is off, so the IsActive cell never opens an editor; its value changes only
        ' through the click handler, which writes to the database first.
        With GridView1.OptionsBehavior
            .AllowAddRows = DevExpress.Utils.DefaultBoolean.False
            .AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
            .Editable = False
        End With
        GridView1.OptionsView.ShowGroupPanel = False
        GridView1.OptionsView.ColumnAutoWidth = False
        GridView1.OptionsView.ShowIndicator = True
        AddHandler GridView1.RowCellClick, AddressOf GridView1_RowCellClick
        FillGrid()
    End Sub

    Public Sub RefreshData() Implements IAdminPanel.RefreshData
        FillGrid()
    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive

    End Sub

    Public Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam

    End Sub

    Private Sub FillGrid()
        ' Only the first table of the returned DataSet is bound, and it replaces whatever the grid
        ' showed before.
        Dim ds As DataSet = Root.DataService.GetData("cars_ActivePricelist_GetRows")
        GridControl1.DataSource = ds.Tables(0)
        GridView1.BestFitColumns()
    End Sub

    Private Sub UpdateFocusedRow()
        Dim dr As DataRow = GridView1.GetFocusedDataRow()
        If dr Is Nothing Then
            Return
        End If
        Dim activePricelistId As Integer = CInt(dr("Id"))
        Dim isActive As Boolean = CBool(dr("IsActive"))
        Dim newIsActive As Boolean = Not isActive

        Dim proc As String = "cars_ActivePricelist_Set"
        ' Arguments are positional, id then new flag; a row with Id 7 and IsActive True sends {7,
        ' False}.
        Dim args As Object() = {activePricelistId, newIsActive}
        
        Try
            Root.DataService.Execute(proc, args)
            ' The row changes only after the procedure succeeds. AcceptChanges then marks it
            ' unchanged, so the local edit is not left as a pending modification. On failure the
            ' row keeps its old value and the error is shown.
            dr("IsActive") = newIsActive
            dr.AcceptChanges()
        Catch ex As Exception
            Utility.ShowError(ex.Message)
        End Try

    End Sub

    Private Sub GridView1_RowCellClick(sender As Object, e As RowCellClickEventArgs)
        ' Clicks in other columns do nothing. UpdateFocusedRow reads the focused row, not
        ' e.RowHandle.
        If e.Column.FieldName = "IsActive" Then
            UpdateFocusedRow()
        End If
    End Sub
End Class
