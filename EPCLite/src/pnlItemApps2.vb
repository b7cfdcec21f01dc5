' Shows which applications an item has, grouped by make: a list box of makes and a grid of the
' applications for the selected make. Populate loads the makes only once per item code. Changing
' ItemCode marks the panel stale, and the next Populate call reloads it. Picking a make fills the
' grid, except while the list is being refilled. Edit, copy-to and delete-all do nothing unless
' the AllowEditContent setting is on. Copy-to and delete-all both run one stored procedure, which
' reports success and a message.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports System.ComponentModel

Public Class pnlItemApps2
    Implements IItemDetailPanel

    Private Class Make
        Public Id As Integer
        Public Name As String
        ''' <summary>
        ''' Returning Name makes the list box display the make's name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Column 0 must hold the integer id and column 1 the name, since CInt fails on a
        ''' non-numeric or null value.
        ''' </summary>
        Public Sub New(row As DataRow)
            Me.Id = CInt(row(0))
            Me.Name = row(1).ToString()

        End Sub
    End Class

    Dim _PanelName As String

    Public Property PanelName As String Implements IItemDetailPanel.PanelName
        Set(value As String)
            _PanelName = value
        End Set
        Get
            Return _PanelName
        End Get
    End Property

    Dim _itemCode As String = ""

    Public Property ItemCode As String Implements IItemDetailPanel.ItemCode
        Set(value As String)
            ' Setting the same code keeps the loaded data. A new code only marks the panel stale
            ' and does not reload it.
            If value <> _itemCode Then
                _itemCode = value
                isPopulated = False
            End If

        End Set
        Get
            Return _itemCode
        End Get
    End Property

    Dim _TcdMode As Boolean
    Public Property TcdMode As Boolean Implements IItemDetailPanel.TcdMode
        Get
            Return _TcdMode
        End Get
        Set(value As Boolean)
            _TcdMode = value
        End Set
    End Property

    Dim _OwnerForm As frmItemDetail
    Public Property OwnerForm As frmItemDetail Implements IItemDetailPanel.OwnerForm
        Get
            Return _OwnerForm
        End Get
        Set(value As frmItemDetail)
            _OwnerForm = value
        End Set
    End Property

    Dim isPopulated As Boolean = False
    ''' <summary>
    ''' Starts True so that selection events raised before the first FillMakes are ignored.
    ''' </summary>
    Dim isPopulatingMakes As Boolean = True

    Public Sub Populate() Implements IItemDetailPanel.Populate
        If Not isPopulated Then
            FillMakes()
            isPopulated = True
        End If
    End Sub

    Private Sub FillMakes()
        isPopulatingMakes = True

        ListBoxControl1.Items.Clear()
        grd.DataSource = Nothing

        ' The make id -1 returns the rows that become the makes list. FillApps sends a real make
        ' id to the same call.
        Dim dt As DataTable = Root.DataService.GetItemApps(Me.ItemCode, -1, TcdMode)

        For Each dr As DataRow In dt.Rows
            ListBoxControl1.Items.Add(New Make(dr))
        Next
        ' With no make selected, the grid stays empty until the user picks one. The flag stops the
        ' event this raises from calling FillApps.
        ListBoxControl1.SelectedIndex = -1
        isPopulatingMakes = False

    End Sub


    Private Sub FillApps()
        Dim selectedMake As Make = ListBoxControl1.SelectedItem
        ' If no make is selected, the grid is cleared instead of queried.
        If selectedMake Is Nothing Then
            grd.DataSource = Nothing

            Return
        End If

        Dim dt As DataTable = Root.DataService.GetItemApps(Me.ItemCode, selectedMake.Id, TcdMode)

        grd.DataSource = dt
        ' Translation runs after each rebind so that the newly bound grid gets translated.
        Root.Translator.TranslateGridControl(gvw)
        gvw.BestFitColumns()
    End Sub

    Public ReadOnly Property Control As System.Windows.Forms.Control Implements IItemDetailPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub Translate() Implements IItemDetailPanel.Translate
        Root.Translator.TranslateControl(Me)
        Root.Translator.TranslateGridControl(gvw)
        Root.Translator.TranslateBarManager(BarManager1)
    End Sub

    Private _isInitialized As Boolean = False

    Public Sub Initialize() Implements IItemDetailPanel.Initialize
        ' Initialization runs only once, however often the form calls it.
        If _isInitialized Then
            Return
        End If

        InitControls()
        _isInitialized = True
    End Sub

    Private Sub InitControls()
        Me.pnlEdit.Visible = Me.CanEditContent
        Utility.SetUpGrid(gvw, "ItemApps")
        Me.Translate()
    End Sub

    Private Sub ListBoxControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxControl1.SelectedIndexChanged
        If Me.isPopulatingMakes Then
            Return
        End If

        Me.FillApps()
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If Not CanEditContent Then
            Return
        End If

        ' The panel then resets isPopulated so that Populate reloads the makes whatever the dialog
        ' changed.
        Using dlg As New dlgItemApps
            dlg.ShowEdit(ItemCode)

        End Using

        isPopulated = False
        Me.Populate()
    End Sub

    Private Sub btnCopyTo_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnCopyTo.ItemClick
        If Not CanEditContent Then
            Return
        End If

        Dim toItemCode As String

        Using dlg As New dlgInputBox
            toItemCode = dlg.ShowGetString("CopyToItem.Caption", "CopyToItem.Prompt", "")
        End Using

        ' Empty input ends here without calling the procedure.
        If String.IsNullOrEmpty(toItemCode) Then
            Return
        End If

        If Not ExecuteItemAction("CopyAppsTo", toItemCode) Then
            Return
        End If

        ' The setting is compared without regard to case, and only "gototarget" opens the target
        ' item.
        If Root.Settings.GetSetting("Behaviour.AfterCopyToAction", "").ToLowerInvariant = "gototarget" Then
            UiWrappers.ShowItem(toItemCode)
        End If


    End Sub

    Private Sub btnDeleteAll_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnDeleteAll.ItemClick
        If Not CanEditContent Then
            Return
        End If

        ' Button2 makes No the default, so pressing Enter does not delete.
        Dim result As DialogResult = UiWrappers.ShowWarning("MSG_DELETE_WARNING", Me.ParentForm, MessageBoxButtons.YesNo, MessageBoxDefaultButton.Button2)

        If result <> Windows.Forms.DialogResult.Yes Then
            Return
        End If

        If Not ExecuteItemAction("DeleteApps", "") Then
            Return
        End If

        ' The makes list is reloaded so the deleted applications disappear.
        FillMakes()

    End Sub

    Private ReadOnly Property CanEditContent As Boolean
        Get
            ' Editing is off unless the setting says otherwise.
            Return Root.Settings.GetSetting("AllowEditContent", False)
        End Get
    End Property

    ''' <summary>
    ''' Adds ItemCode, action and toItemCode to the session values and runs the procedure. It
    ''' returns True only if column 0 of the first row reads "SUCCESS", compared without regard to
    ''' case.
    ''' </summary>
    Private Function ExecuteItemAction(action As String, toItemCode As String) As Boolean

        Const procName As String = "bo_Item_Action"

        Dim ht As Generic.Dictionary(Of String, Object) = Root.CreateSessionValues
        ht("ItemCode") = Me.ItemCode
        ht("action") = action
        ht("toItemCode") = toItemCode

        Dim success As Boolean = False
        Dim message As String = ""

        Try
            Dim dr As DataRow = Root.DataService2.GetData("", procName, ht).Tables(0).Rows(0)
            success = dr(0).ToString.ToUpperInvariant = "SUCCESS"
            message = dr(1).ToString
        Catch ex As Exception
            ' Any failure, including a result with no table or row, shows the error and returns
            ' False.
            UiWrappers.ShowError(ex.Message, Me.ParentForm)
            Return False
        End Try

        ' The message is shown whenever there is one, even if the action failed.
        If Not String.IsNullOrEmpty(message) Then
            Utility.ShowInfo(message)
        End If

        Return success

    End Function
End Class
