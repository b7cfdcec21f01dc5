' Holds an item edit panel for the item detail form. Populate binds data only when TcdMode is
' False. The Save button runs SaveChanges behind a wait form and shows either a confirmation or
' the exception message. Afterwards it asks OwnerForm to rebind its header, whether or not the
' save succeeded.
Imports SolroRel.AppServer.Client
Imports SolroRel.Utils

Public Class pnlItemEdit
    Implements IItemDetailPanel

    Private Shared tcdBrands As DataTable

    Public Property PanelName As String Implements IItemDetailPanel.PanelName
    Public Property ItemCode As String Implements IItemDetailPanel.ItemCode
    Public Property TcdMode As Boolean Implements IItemDetailPanel.TcdMode
    Public Property OwnerForm As frmItemDetail Implements IItemDetailPanel.OwnerForm

    Private _isInitialized As Boolean = False

    Public Sub Populate() Implements IItemDetailPanel.Populate
        If Not TcdMode Then BindData()
    End Sub

    Public ReadOnly Property Control As Control Implements IItemDetailPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub Translate() Implements IItemDetailPanel.Translate

    End Sub

    Public Sub Initialize() Implements IItemDetailPanel.Initialize
        If _isInitialized = False Then
            InitControls()
        End If
    End Sub

    Private Sub InitControls()

    End Sub

    Private Sub BindData()

    End Sub


    Private Sub SaveChanges()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            Utility.ShowWaitForm("Saving changes...")
            SaveChanges()
            ' The wait form is hidden in both branches before any message box appears, so it never
            ' stays open behind the dialog.
            Utility.HideWaitForm()
            Utility.ShowInfo("Changes are saved.")
        Catch ex As Exception
            Utility.HideWaitForm()
            Utility.ShowError(ex.Message)
        End Try
        ' Placed outside Try so the header is refreshed even after a failed save; skipped when the
        ' panel has no owner form.
        If Me.OwnerForm IsNot Nothing Then Me.OwnerForm.BindHeader()
    End Sub

End Class
