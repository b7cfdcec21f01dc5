' Shows usage statistics in a generic grid, grouped by a time scale chosen from a lookup.
' InitPanel translates the panel, sets up the grid layout, fills the lookup with the period codes
' D, W, M, Q and Y (defaulting to M) and then loads data. FillGrid passes the selected code as the
' only argument to admin_GetUsageStats. Changing the time scale reloads the grid, except while the
' lookup is being filled. The export button opens the grid's print preview.
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports DevExpress.Data.Helpers
Imports System.StringComparer

Public Class pnlAdminUsageStats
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
        ' Controls are translated before the grid is set up and any data is loaded.
        Root.Translator.TranslateControl(Me)
        CtlGenericGrid1.SetupGrid("Admin_UsageStats")
        FillPeriods()
        RefreshData()
    End Sub

    Public Sub RefreshData() Implements IAdminPanel.RefreshData
        FillGrid()
    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive
        'No activity
    End Sub

    Public Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam
        'No initial params 

    End Sub

    ''' <summary>
    ''' Starts True and is held True during FillPeriods, so the time-scale handler triggers no
    ''' reload while the lookup is being filled.
    ''' </summary>
    Private _isPopulating As Boolean = True
    Private Sub FillPeriods()
        _isPopulating = True
        Dim tbl As New DataTable()
        ' Value holds the one-letter code sent to the stored procedure; Display holds the text
        ' shown in the lookup.
        tbl.Columns.Add("Value", GetType(String))
        tbl.Columns.Add("Display", GetType(String))
        tbl.Rows.Add({"D", "Ανά ημέρα"})
        tbl.Rows.Add({"W", "Ανά εβδομάδα"})
        tbl.Rows.Add({"M", "Ανά μήνα"})
        tbl.Rows.Add({"Q", "Ανά τρίμηνο"})
        tbl.Rows.Add({"Y", "Ανά έτος"})
        tbl.AcceptChanges()
        Utility.InitLookup(lcTimeScale, tbl)
        ' Monthly is the default. The handler is attached only after this, so setting the default
        ' triggers no load; InitPanel calls RefreshData next.
        lcTimeScale.EditValue = "M"
        AddHandler lcTimeScale.EditValueChanged, AddressOf lcTimeScale_EditValueChanged
        _isPopulating = False
    End Sub

    Private Sub lcTimeScale_EditValueChanged(sender As Object, e As EventArgs)
        If Not _isPopulating Then
            FillGrid()
        End If
    End Sub

    Private Sub FillGrid()
        ' "M" is passed as the fallback used when the lookup gives no value.
        Dim period As String = Utility.GetLookupEditValue(Of String)(lcTimeScale, "M")

        ' The period code is the procedure's only argument.
        CtlGenericGrid1.PopulateAsync("admin_GetUsageStats", New Object() {period})
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RefreshData()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        ' Export goes through the generic grid's print preview.
        CtlGenericGrid1.ShowPrintPreview()
    End Sub
End Class
