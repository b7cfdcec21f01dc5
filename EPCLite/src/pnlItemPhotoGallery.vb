' Shows an item's pictures in a gallery, downloading their bytes on a background worker and adding
' each one as it arrives. Populate loads once per item code, until ItemCode changes or an edit
' resets it. PopulateAsync fetches the picture list on the UI thread. The worker then downloads
' each picture and hands its bytes to progress events, where the image is built and added on the
' UI thread. _currentWorker marks the latest load, so progress from a superseded worker is dropped
' and its completion leaves the caption alone.
Imports DevExpress.XtraBars.Ribbon
Imports System.ComponentModel
Imports SolroRel

Public Class pnlItemPhotoGallery : Inherits DevExpress.XtraEditors.XtraUserControl : Implements IItemDetailPanel

    Private _PanelName As String
    Public Property PanelName() As String Implements IItemDetailPanel.PanelName
        Get
            Return _PanelName
        End Get
        Set(ByVal value As String)
            _PanelName = value
        End Set
    End Property

    Public ReadOnly Property Control() As Control Implements IItemDetailPanel.Control
        Get
            Return Me
        End Get
    End Property


    Public Sub Initialize() Implements IItemDetailPanel.Initialize
        ' The edit panel is shown only when the AllowEditContent setting is true; it defaults to
        ' hidden.
        pnlEdit.Visible = Root.Settings.GetSetting("AllowEditContent", False)
    End Sub

    Private _itemCode As String = ""
    Public Property ItemCode() As String Implements IItemDetailPanel.ItemCode
        Get
            Return _itemCode
        End Get
        Set(ByVal value As String)
            ' A new code clears the gallery and forgets the running worker, so its later events
            ' change nothing. Pictures for the new code load only on the next Populate call.
            If _itemCode <> value Then
                Me.GalleryControl1.Gallery.Groups(0).Items.Clear()
                _itemCode = value
                _isPopulated = False
                _currentWorker = Nothing
            End If
        End Set
    End Property

    Private _OwnerForm As frmItemDetail
    Public Property OwnerForm() As frmItemDetail Implements IItemDetailPanel.OwnerForm
        Get
            Return _OwnerForm
        End Get
        Set(ByVal value As frmItemDetail)
            _OwnerForm = value
        End Set
    End Property

    Private _isPopulated As Boolean = False
    Private _currentWorker As BackgroundWorker = Nothing
    Public Sub Populate() Implements IItemDetailPanel.Populate
        ' The flag makes repeated Populate calls do nothing until a code change or an edit resets
        ' it.
        If Not _isPopulated Then
            Me.GalleryControl1.Gallery.Groups(0).Items.Clear()
            Me.GalleryControlClient1.Gallery.Groups(0).Caption = ItemCode
            _isPopulated = True
            PopulateAsync()
        End If
    End Sub

    Private Sub PopulateAsync()

        Dim wrk As New BackgroundWorker()
        wrk.WorkerReportsProgress = True
        _currentWorker = wrk

        AddHandler wrk.DoWork, AddressOf wrk_DoWork
        AddHandler wrk.ProgressChanged, AddressOf wrk_Progress
        AddHandler wrk.RunWorkerCompleted, AddressOf wrk_Complete

        ' The picture list is read on the UI thread; only the per-picture downloads run on the
        ' worker.
        Dim imgData As DataTable = Me.GetData
        GalleryControlClient1.Gallery.Groups(0).Caption = String.Format("{0} (downloading {1}% complete)", ItemCode, 0)
        wrk.RunWorkerAsync(imgData)

    End Sub

    Private _TcdMode As Boolean
    Public Property TcdMode() As Boolean Implements IItemDetailPanel.TcdMode
        Get
            Return _TcdMode
        End Get
        Set(ByVal value As Boolean)
            _TcdMode = value
        End Set
    End Property

    Public Sub Translate() Implements IItemDetailPanel.Translate


    End Sub

    Private Function GetData() As DataTable
        Dim dt As DataTable
        Dim sql As String

        sql = "cat_GetItemPics"
        dt = Root.DataService.GetData(sql, ItemCode).Tables(0)

        Return dt
    End Function

    Private Sub GalleryItemClick(ByVal sender As Object, ByVal e As GalleryItemClickEventArgs)
        Utility.ShowImage(e.Item.Image, ItemCode)
    End Sub

    Private Sub wrk_Progress(sender As Object, e As ProgressChangedEventArgs)

        ' Drops pictures from a worker that belongs to an earlier item code.
        If sender IsNot _currentWorker Then Return
        Dim data() As Byte = e.UserState
        Dim img As Image = Image.FromStream(New System.IO.MemoryStream(data))
        Dim itm As New GalleryItem

        itm.Image = img
        ' Assigns a resized copy at the gallery's hover size as the item's hover image.
        itm.HoverImage = PicsController.GetResizedImage(img, GalleryControl1.Gallery.HoverImageSize)
        AddHandler itm.ItemClick, AddressOf GalleryItemClick

        GalleryControl1.Gallery.Groups(0).Items.Add(itm)
        GalleryControlClient1.Gallery.Groups(0).Caption = String.Format("{0} (downloading {1}% complete)", ItemCode, e.ProgressPercentage)

    End Sub

    Private Sub wrk_DoWork(sender As Object, e As DoWorkEventArgs)
        Dim wrk As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        Dim dt As DataTable = DirectCast(e.Argument, DataTable)

        Dim ndx As Integer = 0
        For Each r As DataRow In dt.Rows

            ndx += 1
            ' The first column must hold a Guid; if not, the cast throws, the worker ends with an
            ' error, and the caption shows the failure.
            Dim picID As Guid = CType(r.Item(0), Guid)
            Dim data() As Byte = Root.DataService.GetImageBytes(picID)
            ' Example: with 4 rows, the third picture reports 75. With no rows nothing is
            ' reported, and completion just shows the item code.
            Dim percProgress As Double = (CDbl(ndx) / CDbl(dt.Rows.Count)) * 100

            wrk.ReportProgress(CInt(percProgress), data)

        Next
    End Sub

    Private Sub wrk_Complete(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        Dim wrk As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        ' Every worker is disposed, even a stale one, before the stale check returns.
        If wrk IsNot Nothing Then wrk.Dispose()
        If wrk IsNot _currentWorker Then Return
        If e.Error IsNot Nothing Then
            GalleryControlClient1.Gallery.Groups(0).Caption = String.Format("{0} (download failed: {1})", ItemCode, e.Error.Message)
            Return
        End If
        GalleryControlClient1.Gallery.Groups(0).Caption = String.Format("{0}", ItemCode)
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If Root.Settings.GetSetting("AllowEditContent", False) Then
            Dim dlg As New dlgItemPics
            dlg.ShowEdit(ItemCode)
            dlg.Dispose()

            ' Clearing the flag forces a full reload, so pictures changed in the dialog appear.
            _isPopulated = False
            Populate()
        End If
    End Sub
End Class
