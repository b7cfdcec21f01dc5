' Lets an administrator edit software setting rows in a grid, saving each row to the data service
' on its own. A row is saved when the grid commits it (RowUpdated) or when focus leaves a modified
' row. A side text box mirrors the focused row's Value and writes changes back when it is
' validated. A button opens a property-grid dialog for Values stored as JSON, resolving the target
' type from the row's ValueType.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraVerticalGrid

Public Class pnlAdminSwSettings
    Implements IAdminPanel

    Public ReadOnly Property Control As Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Property PanelInfo As PanelInfo Implements IAdminPanel.PanelInfo

    ''' <summary>
    ''' Makes InitPanel run once, so columns and event handlers are not added twice on later calls.
    ''' </summary>
    Private _isInitialized As Boolean = False

    Public Sub InitPanel() Implements IAdminPanel.InitPanel
        If Not _isInitialized Then
            GridView1.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            GridView1.OptionsBehavior.Editable = True
            GridView1.OptionsView.NewItemRowPosition = NewItemRowPosition.Bottom

            ' Only these fields become grid columns. Id stays in the table but is not shown.
            For Each sfield In {"Code", "SortNr", "Value", "Roles", "ValueType"}
                GridView1.Columns.AddField(sfield).Visible = True
            Next

            ' HideTextEditor means the Value cell is edited through the popup memo rather than by
            ' typing in the cell.
            Dim RepositoryItemMemoExEdit1 As New RepositoryItemMemoExEdit
            RepositoryItemMemoExEdit1.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            RepositoryItemMemoExEdit1.ShowIcon = False
            GridView1.Columns.ColumnByFieldName("Value").ColumnEdit = RepositoryItemMemoExEdit1

            AddHandler GridView1.FocusedRowChanged, AddressOf GridView1_FocusedRowChanged
            AddHandler GridView1.RowUpdated, AddressOf GridView1_RowUpdated
            AddHandler txtValue.Validated, AddressOf Me.txtValue_Validated
            RefreshData()
            _isInitialized = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the text box into the focused row only when it differs. UpdateCurrentRow then raises
    ''' RowUpdated, which calls SaveRow.
    ''' </summary>
    Private Sub txtValue_Validated(sender As Object, e As EventArgs)
        Dim sNewValue As String = txtValue.Text
        Dim drCurrent As DataRow = GridView1.GetFocusedDataRow

        If Not drCurrent Is Nothing AndAlso
         drCurrent("Value").ToString <> sNewValue Then

            drCurrent("Value") = sNewValue
            GridView1.UpdateCurrentRow()
        End If
    End Sub

    Private Sub GridView1_RowUpdated(sender As Object, e As RowObjectEventArgs)
        Dim drCurrent As DataRow = DirectCast(e.Row, DataRowView).Row
        SaveRow(drCurrent)
    End Sub

    Private Sub SaveRow(row As DataRow)

        ' Skipping unchanged rows prevents a second round trip when both the update and
        ' focus-change events reach the same row.
        If row Is Nothing OrElse row.RowState = DataRowState.Unchanged Then Return
        Dim oValueList As New List(Of Object)

        ' The parameters are positional: Id, Code, SortNr, Value, Roles, ValueType. A new row
        ' sends the default Id of -1.
        oValueList.Add(row("Id"))
        oValueList.Add(row("Code").ToString)
        oValueList.Add(row("SortNr"))
        oValueList.Add(row("Value").ToString)
        oValueList.Add(row("Roles").ToString)
        oValueList.Add(row("ValueType").ToString)
        Dim drSaved As DataRow = Root.DataService.GetData("SwSettings_SetEntry", oValueList.ToArray).Tables(0).Rows(0)
        ' RefreshData makes Id read-only, so the flag is lifted just long enough to copy the
        ' stored Id in, then restored.
        row.Table.Columns("Id").ReadOnly = False
        ' row copy is necessary to set id, createdate and more fields which
        ' are not known at this point
        For Each dc As DataColumn In drSaved.Table.Columns
            row(dc.ColumnName) = drSaved(dc)
        Next
        ' Marks the row Unchanged so later events do not resend it.
        row.AcceptChanges()
        row.Table.Columns("Id").ReadOnly = True

    End Sub

    Private Sub GridView1_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs)
        'Das sich ändernde alte Row ist gleich set geschützt
        Dim drEdit As DataRow = GridView1.GetDataRow(e.PrevFocusedRowHandle)
        ' If saving the previous row fails, RejectChanges rolls it back to its last accepted
        ' values.
        If Not drEdit Is Nothing AndAlso drEdit.RowState <> DataRowState.Unchanged Then
            Try
                SaveRow(drEdit)
            Catch ex As Exception
                ShowError(ex.Message)
                drEdit.RejectChanges()
            End Try
        End If

        Dim drOrig As DataRow = GridView1.GetFocusedDataRow

        If drOrig Is Nothing Then
            txtValue.Text = ""
            Return
        End If

        txtValue.Text = drOrig("Value").ToString

    End Sub

    Public Sub RefreshData() Implements IAdminPanel.RefreshData

        Dim dt As DataTable = Root.DataService.GetData("SwSettings_GetAllEntries").Tables(0)
        ' Rows appear ordered by Code, then by SortNr.
        dt.DefaultView.Sort = "Code, SortNr"

        ' New grid rows get Id -1 and SortNr 10 until SaveRow copies back the stored values.
        dt.Columns("Id").AutoIncrement = False
        dt.Columns("Id").DefaultValue = -1
        dt.Columns("Id").ReadOnly = True
        dt.Columns("SortNr").DefaultValue = 10

        GridControl1.DataSource = dt

    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive

    End Sub

    Public Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam

    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RefreshData()
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click

        Dim dr As DataRow = GridView1.GetFocusedDataRow
        If dr Is Nothing Then Return
        Dim sValueType As String = dr("ValueType").ToString()

        If String.IsNullOrEmpty(sValueType) Then Return

        Dim tDeserialize As Type = ResolveType(sValueType)
        Dim obj = Newtonsoft.Json.JsonConvert.DeserializeObject(dr("Value").ToString, tDeserialize)
        ' When the type resolves but the JSON is empty or null, a fresh instance is created. This
        ' needs a parameterless constructor.
        If obj Is Nothing AndAlso tDeserialize Is Nothing Then Return
        If obj Is Nothing Then obj = Activator.CreateInstance(tDeserialize)
        Using frm As New Form
            Dim pgc As New PropertyGridControl
            frm.Controls.Add(pgc)
            pgc.Dock = DockStyle.Fill
            pgc.Visible = True
            pgc.SelectedObject = obj
            frm.ShowDialog()
            ' Only the text box receives the new JSON. The row changes when txtValue_Validated
            ' later runs.
            Dim sValue As String = Newtonsoft.Json.JsonConvert.SerializeObject(pgc.SelectedObject)
            txtValue.Text = sValue
        End Using

    End Sub

    ''' <summary>
    ''' Lookup order is: the "Composite[]" special case mapped to List(Of Composite), then
    ''' Type.GetType on the name as given, then names without a dot prefixed with "EPCLite." (so
    ''' "Foo" becomes "EPCLite.Foo"). It returns Nothing if none of these match.
    ''' </summary>
    Private Function ResolveType(typeName As String) As Type

        If typeName = "Composite[]" Then
            Return GetType(Generic.List(Of Composite))
        End If


        Dim tResult As Type = Nothing

        If tResult Is Nothing Then tResult = Type.GetType(typeName)

        If tResult Is Nothing AndAlso
            Not typeName.Contains(".") Then
            tResult = Type.GetType("EPCLite." & typeName)
        End If

        Return tResult

    End Function

    Private Class SettingObject

        Public Property Value As Object

    End Class

End Class
