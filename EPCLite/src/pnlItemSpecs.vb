' Shows an item's specification lines in a single-column, read-only grid, with a technical drawing
' beside it when the returned data carries a second table. The host calls Initialize once to build
' the grid and edit toolbar, then Populate to load data for ItemCode. Drawings are cached in a
' shared dictionary keyed by address, so every panel instance reuses them. Edit, copy and delete
' need the AllowEditContent setting. After a change they clear the local "ItemSpecs" cache.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

Public Class pnlItemSpecs
    Implements IItemDetailPanel

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Property PanelName As String Implements IItemDetailPanel.PanelName
    Public Property ItemCode As String Implements IItemDetailPanel.ItemCode
    Public Property TcdMode As Boolean Implements IItemDetailPanel.TcdMode
    Public Property OwnerForm As frmItemDetail Implements IItemDetailPanel.OwnerForm

    Public Sub Populate() Implements IItemDetailPanel.Populate
        Cursor = Cursors.WaitCursor
        Try
            Dim Dt As DataTable = Root.DataService.GetItemSpecs(ItemCode)
            CheckForTechDrawing(Dt)
            GridControl1.DataSource = Dt
            Root.Translator.TranslateGridControl(GridView1)
            GridView1.BestFitColumns()
        Catch ex As Exception
            Utility.ShowError(ex.Message)
            GridControl1.DataSource = Nothing
        End Try
        ' Because the Catch handles every exception, this line also restores the cursor after a
        ' failed load.
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Shared by all instances and never cleared here. Only successful downloads are stored, so a
    ''' failed address is retried on the next Populate.
    ''' </summary>
    Private Shared downloadedTechDrawings As New Dictionary(Of String, Byte())

    Private Sub CheckForTechDrawing(dt As DataTable)

        If dt Is Nothing Then
            ' no drawings
            SplitContainerControl1.PanelVisibility = SplitPanelVisibility.Panel1
            Return
        End If
        ' The drawing table is reached through the table's parent DataSet. A set holding only one
        ' table means no drawing was returned.
        Dim ds As DataSet = dt.DataSet
        If ds.Tables.Count = 1 Then
            ' no drawings
            SplitContainerControl1.PanelVisibility = SplitPanelVisibility.Panel1
            Return
        End If

        ' The drawing's address is in the second column of the first row of the second table.

        Dim bytes As Byte() = Nothing
        Try
            ' If the second table has no rows, ElementAtOrDefault gives Nothing and indexing it
            ' throws. The empty Catch turns that, like a failed download, into "no drawing".
            Dim url As String = ds.Tables(1).AsEnumerable().ElementAtOrDefault(0)(1).ToString()
            If downloadedTechDrawings.ContainsKey(url) Then
                bytes = downloadedTechDrawings(url)
            Else
                Using client As New System.Net.WebClient()
                    bytes = client.DownloadData(url)
                    downloadedTechDrawings(url) = bytes
                End Using
            End If

        Catch ex As Exception
        End Try
        ' Bytes stay Nothing after any failure above, so the picture pane is hidden rather than
        ' left showing the previous item's drawing.
        If bytes IsNot Nothing Then
            PictureEdit1.EditValue = bytes
            SplitContainerControl1.PanelVisibility = SplitPanelVisibility.Both
        Else
            SplitContainerControl1.PanelVisibility = SplitPanelVisibility.Panel1
        End If

    End Sub
    Public ReadOnly Property Control As Control Implements IItemDetailPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub Translate() Implements IItemDetailPanel.Translate
    End Sub

    Private _isInitialized As Boolean = False
    Public Sub Initialize() Implements IItemDetailPanel.Initialize
        ' Guards against adding the SpecLine column and its editor again on repeated calls.
        If Not _isInitialized Then
            ' The edit toolbar's visibility is fixed at first initialization. The click handlers
            ' still recheck the setting.
            pnlEdit.Visible = CanEditContent
            InitControls()
            _isInitialized = True
        End If
    End Sub

    Private ReadOnly Property CanEditContent As Boolean
        Get
            Return Root.Settings.GetSetting("AllowEditContent", False)
        End Get
    End Property

    Private Sub InitControls()

        SplitContainerControl1.PanelVisibility = SplitPanelVisibility.Panel1

        Utility.SetUpGrid(GridView1, "")
        GridView1.OptionsView.ShowColumnHeaders = False
        GridView1.OptionsView.ColumnAutoWidth = True
        ' Only the SpecLine field is shown. With headers hidden and auto width on, each row reads
        ' as a line of text.
        Dim c As GridColumn = GridView1.Columns.AddField("SpecLine")
        c.Visible = True
        ' The button edit has no buttons and a hidden text editor. It acts only as a read-only
        ' cell that renders HTML markup in the spec text.
        Dim rb As New RepositoryItemButtonEdit
        rb.Buttons.Clear()
        rb.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.True
        rb.ReadOnly = True
        rb.TextEditStyle = TextEditStyles.HideTextEditor
        c.ColumnEdit = rb

    End Sub

    Private Sub btnEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnEdit.Click
        If Root.Settings.GetSetting("AllowEditContent", False) Then
            Dim dlg As New dlgItemSpecs
            dlg.ShowEdit(ItemCode)
            dlg.Dispose()
            ' The cache is cleared before Populate so the reload fetches the edited specs instead
            ' of cached rows.
            Root.DataService.ClearLocalCache("ItemSpecs")
            Populate()
        End If
    End Sub


    Private Sub btnCopyTo_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnCopyTo.ItemClick
        If CanEditContent Then
            Dim dlg As New dlgInputBox
            Dim toItemCode As String = dlg.ShowGetString("CopyToItem.Caption", "CopyToItem.Prompt", "")
            dlg.Dispose()
            If Not String.IsNullOrEmpty(toItemCode) Then
                If ExecuteItemAction("CopySpecsTo", toItemCode) Then
                    Root.DataService.ClearLocalCache("ItemSpecs")
                    ' The setting is compared case-insensitively. Any value other than
                    ' "gototarget" leaves the current item displayed.
                    Select Case Root.Settings.GetSetting("Behaviour.AfterCopyToAction", "").ToLowerInvariant()
                        Case "gototarget"
                            UiWrappers.ShowItem(toItemCode)
                    End Select
                End If
            End If
        End If
    End Sub


    Private Sub btnDeleteAll_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnDeleteAll.ItemClick
        If CanEditContent Then
            ' No is the default button, so pressing Enter does not delete.
            If UiWrappers.ShowWarning("MSG_DELETE_WARNING", ParentForm, MessageBoxButtons.YesNo, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                If ExecuteItemAction("DeleteSpecs", "") Then
                    Root.DataService.ClearLocalCache("ItemSpecs")
                    Populate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs a back-end item action and reports its outcome. The first row must hold a status in
    ''' column 0 and a message in column 1. For example, ("success", "Done") returns True and shows
    ''' "Done". A failed call shows the error and returns False without an info message.
    ''' </summary>
    Private Function ExecuteItemAction(action As String, toItemCode As String) As Boolean

        Dim Actionname As String = "bo_Item_Action"

        Dim Values As Dictionary(Of String, Object) = Root.CreateSessionValues
        Values.Item("ItemCode") = ItemCode
        Values.Item("action") = action
        Values.Item("toItemCode") = toItemCode

        Dim success As Boolean = False
        Dim result As String = ""

        Try
            ' An empty result with no table or row throws here and is reported as an error.
            Dim Row As DataRow = Root.DataService2.GetData("", Actionname, Values).Tables(0).Rows(0)
            success = Row(0).ToString.ToUpperInvariant = "SUCCESS"
            result = Row(1).ToString
        Catch ex As Exception
            UiWrappers.ShowError(ex.Message, ParentForm)
            Return False
        End Try

        If Not String.IsNullOrEmpty(result) Then Utility.ShowInfo(result)
        Return success

    End Function

End Class
