' Admin panel for editing slideshow entries in a grid whose in-place edit form holds a picture,
' description, sort number and active flag. FillGrid loads the list and each entry's image bytes,
' then accepts changes so those bytes become the row's original version. When a row is committed
' or deleted, SaveRow compares original and current image hashes to decide whether to upload a new
' image. It then sends one six-value call to admin_Slideshow_SetItem. Every save reloads the grid
' and tells the slideshow to reload its slides.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Security.Cryptography
Imports EPCLite.Utility

Public Class pnlAdminSlideshow

    Implements IAdminPanel

    Public Property PanelInfo As PanelInfo Implements IBarPanel.PanelInfo

    Public ReadOnly Property Control As Control Implements IBarPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InitPanel() Implements IBarPanel.InitPanel
        SetupGrid()
        ' Setup must come first so the grid's columns exist before they are registered and filled.
        PicsController.RegisterGrid(gvw)
        FillGrid()
    End Sub

    Public Sub RefreshData() Implements IBarPanel.RefreshData
        FillGrid()
    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IBarPanel.SetActive

    End Sub

    Public Sub SetInitParam(param As String) Implements IBarPanel.SetInitParam

    End Sub

    Private Sub SetupGrid()

        Utility.SetUpGrid(gvw, "Grid_Slideshow")
        gvw.RowHeight = 64
        gvw.Columns("SortNr").SortIndex = 0
        gvw.OptionsBehavior.Editable = True

        Dim listItem As RepositoryItemPictureEdit = CType(gvw.Columns("Image").ColumnEdit, RepositoryItemPictureEdit)
        listItem.ShowMenu = True
        listItem.ReadOnly = False
        ' Storing pictures as byte arrays keeps the Image cell a Byte() value, which SaveRow
        ' hashes and uploads.
        listItem.PictureStoreMode = DevExpress.XtraEditors.Controls.PictureStoreMode.ByteArray

        gvw.OptionsBehavior.EditingMode = GridEditingMode.EditFormInplace
        gvw.OptionsEditForm.EditFormColumnCount = 2

        gvw.Columns.ColumnByFieldName("Image").OptionsEditForm.UseEditorColRowSpan = False
        gvw.Columns.ColumnByFieldName("Image").OptionsEditForm.RowSpan = 3
        gvw.Columns.ColumnByFieldName("Image").OptionsEditForm.CaptionLocation = DevExpress.XtraGrid.EditForm.EditFormColumnCaptionLocation.Top

        ' Each committed edit-form change goes straight to the database through this handler.
        AddHandler gvw.RowUpdated, AddressOf gvw_rowUpdated

    End Sub

    Private Function CreateEditorButton(tag As String, caption As String) As DevExpress.XtraEditors.Controls.EditorButton
        Return New DevExpress.XtraEditors.Controls.EditorButton With {
            .Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph,
            .Caption = caption,
            .Tag = tag
        }
    End Function

    Private Sub FillGrid()
        ' The Image column's contents are not stored with the list; they are fetched separately
        ' for each entry by its PhotoGuid.
        Dim dt = Root.DataService.GetData("admin_Slideshow_GetList").Tables(0)

        For Each row As DataRow In dt.Rows
            Dim photoGuid As Guid = row("PhotoGuid")
            row("Image") = Root.DataService.GetImageBytes(photoGuid)
        Next
        ' Accepting changes turns the loaded image bytes into the Original version, so SaveRow's
        ' hash comparison only sees images the user replaced.
        dt.AcceptChanges()
        grd.DataSource = dt

        gvw.BestFitColumns()
    End Sub

    Private Function GetSafeValue(row As DataRow, fld As String, valIfNull As Object) As Object
        If row.IsNull(fld) Then
            Return valIfNull
        Else
            Return row(fld)
        End If
    End Function
    Private Function GetSafeValue(row As DataRow, fld As String, valIfNull As Object, version As DataRowVersion) As Object
        ' An added row has no Original version and a deleted row has no Current one; reading a
        ' missing version would throw, so the default is returned instead.
        If Not row.HasVersion(version) Then
            Return valIfNull
        ElseIf row.IsNull(row.Table.Columns(fld), version) Then
            Return valIfNull
        Else
            Return row(fld, version)
        End If
    End Function

    Private Sub gvw_InitNewRow(sender As Object, e As InitNewRowEventArgs) Handles gvw.InitNewRow
        Dim row As DataRow = gvw.GetDataRow(e.RowHandle)
        ' These defaults are what SaveRow sends for aa and SortNr when a new entry is first
        ' stored.
        row.Item("aa") = -1
        row.Item("SortNr") = -1
        row.Item("IsActive") = True
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RefreshData()
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        gvw.ShowEditForm()
    End Sub

    Private Sub gvw_rowUpdated(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs)
        Dim row As DataRow
        If gvw.IsNewItemRow(e.RowHandle) Then
            ' A new-item row must be committed to the table before its DataRow can be read; the
            ' row at the last handle is then taken as the committed one.
            gvw.UpdateCurrentRow()
            Dim newRowHandle As Integer = gvw.GetRowHandle(gvw.RowCount - 1)
            row = gvw.GetDataRow(newRowHandle)
        Else
            row = gvw.GetDataRow(e.RowHandle)
        End If
        Try
            SaveRow(row)
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
        RefreshData()
        ' Save errors are only shown, and the refresh and slide reload still run.
        Root.MainForm.SendCommand("Slideshow", "LoadSlides", "", False)
    End Sub

    Private Sub SaveRow(row As DataRow)
        If row Is Nothing Then Exit Sub
        ' Clearing the picture counts as a delete request.
        If GetSafeValue(row, "Image", Nothing, DataRowVersion.Current) Is Nothing Then
            row.Delete()
        End If

        ' Or-ing with Deleted equals Deleted only when RowState is already Deleted, since the row
        ' states are distinct bit flags.
        Dim deleted As Boolean = (row.RowState Or DataRowState.Deleted) = DataRowState.Deleted

        Dim vals As New List(Of Object)
        vals.Clear()
        If deleted Then
            vals.Add(True)
            ' A deleted row's current values cannot be read, so its key comes from the Original
            ' version; the other values are placeholders.
            vals.Add(row("aa", DataRowVersion.Original))
            vals.Add(Guid.Empty)
            vals.Add("")
            vals.Add(-1)
            vals.Add(False)
        End If

        Dim photoGuid As Guid = Guid.Empty
        If Not deleted Then
            Dim originalData() As Byte = GetSafeValue(row, "Image", New Byte() {}, DataRowVersion.Original)
            Dim newData() As Byte = GetSafeValue(row, "Image", New Byte() {}, DataRowVersion.Current)

            ' Example: an untouched image gives equal hashes and the existing PhotoGuid is reused;
            ' a new row has no Original version, so the empty array's hash differs and the image
            ' is saved.
            Dim originalGuid As Guid = PicsController.GetMD5(originalData)
            Dim newGuid As Guid = PicsController.GetMD5(newData)

            If originalGuid <> newGuid Then
                photoGuid = Root.DataService.SaveImage(newData)
            Else
                photoGuid = row("PhotoGuid")
            End If

            ' Order matters: delete flag, aa, PhotoGuid, Description, SortNr, IsActive, matching
            ' the deleted branch above.
            vals.Add(False)
            vals.Add(row("aa"))
            vals.Add(photoGuid)
            vals.Add(GetSafeValue(row, "Description", ""))
            vals.Add(row("SortNr"))
            vals.Add(row("IsActive"))
        End If

        Try
            Root.DataService.GetData("admin_Slideshow_SetItem", vals.ToArray)
        Catch ex As Exception
            Throw ex
        Finally
            ' The grid is reloaded even when the call fails, and the exception still reaches the
            ' caller.
            FillGrid()
        End Try

    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        gvw.AddNewRow()
        gvw.ShowEditForm()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim row As DataRow = gvw.GetFocusedDataRow
        If row IsNot Nothing Then
            ' Marking the row deleted first makes SaveRow take its delete branch.
            row.Delete()
            SaveRow(row)
        End If
    End Sub
End Class
