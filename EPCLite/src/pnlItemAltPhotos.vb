' A detail panel that pages through the alternative photos returned for ItemCode and lets the user
' make one of them the item's first photo. Populate loads the rows into dt and resets pIndex and
' pCount, PopulateCurrent shows the row at pIndex, and the Prev/Next buttons move pIndex with
' wraparound. A row whose DocGuid equals newDocGuid is an editable slot where the user can type an
' existing image id or supply a picture, which Accept then links or uploads. After a link or
' upload succeeds, the owner form's header is rebound and the panel reloads.
Imports DevExpress.XtraGrid.Views.Grid
Imports System.ComponentModel

Public Class pnlItemAltPhotos
    Implements IItemDetailPanel

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Property PanelName As String Implements IItemDetailPanel.PanelName
    Property ItemCode As String Implements IItemDetailPanel.ItemCode
    Property TcdMode As Boolean Implements IItemDetailPanel.TcdMode
    Private gridHasSetup As Boolean = False
    Private dt As DataTable
    ''' <summary>
    ''' pIndex is the zero-based row shown, or -1 when none is shown.
    ''' </summary>
    Private pIndex As Integer = -1
    Private pCount As Integer = 0

    ''' <summary>
    ''' Rows carrying this DocGuid mark a slot for a new image, and only then are the image id box
    ''' and the picture editable.
    ''' </summary>
    Private newDocGuid As Guid = New Guid("00000000-0000-0000-0000-000000000001")  ' New empty Doc
    Private noDocGuid As Guid = New Guid("00000000-0000-0000-0000-000000000000") ' Resets link to DocGuid

    Property OwnerForm As frmItemDetail Implements IItemDetailPanel.OwnerForm

    Public Sub Populate() Implements IItemDetailPanel.Populate
        ' In TcdMode nothing is loaded and the panel keeps its current contents.
        If Not Me.TcdMode Then
            Me.Cursor = Cursors.WaitCursor
            Try
                Me.dt = Root.DataService.GetData("admin_GetAltPhotos", New Object() {ItemCode}).Tables(0)
                Me.pCount = dt.Rows.Count()
                Me.pIndex = 0
                PopulateCurrent()
            Catch ex As Exception
                Utility.ShowError(ex.Message)
                Me.pIndex = -1
                Me.pCount = 0
                PopulateCurrent()
            End Try
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Public ReadOnly Property Control As Control Implements IItemDetailPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub Translate() Implements IItemDetailPanel.Translate

    End Sub

    Public Sub Initialize() Implements IItemDetailPanel.Initialize
        If Not _isInitialized Then
            InitControls()
        End If
    End Sub

    Private Sub PopulateCurrent()
        ' An out-of-range index, including an empty result where pCount is 0, clears the
        ' description and disables navigation and Accept.
        If Me.dt Is Nothing OrElse Me.pIndex < 0 OrElse Me.pIndex >= Me.dt.Rows.Count Then
            InitControls()
            Return
        End If

        btnPrev.Enabled = True
        btnNext.Enabled = True
        btnAccept.Enabled = True

        Dim row As DataRow = Me.dt.Rows(pIndex)
        ' pIndex is zero-based, so the third of five rows reads "(3 of 5)".
        lblDescr.Text = String.Format("{0}, {1} ({2} of {3})", row("Marke"), row("ArtNr"), pIndex + 1, pCount)

        ' A null DocGuid becomes New Guid(), the same value as noDocGuid, so no image is requested
        ' for it.
        Dim docGuid As Guid = If(row.IsNull("DocGuid"), New Guid(), CType(row("DocGuid"), Guid))
        Me.txtImageId.Text = docGuid.ToString()
        Me.txtImageId.Properties.ReadOnly = (docGuid <> Me.newDocGuid)

        PictureEdit1.Properties.ShowMenu = True
        PictureEdit1.Properties.ReadOnly = (docGuid <> Me.newDocGuid)
        ' The Tag carries the row's DocGuid for btnAccept_Click to act on.
        PictureEdit1.Tag = docGuid

        ' Clearing first keeps the previous row's picture off screen when this row has nothing to
        ' load.
        PictureEdit1.Image = Nothing
        If docGuid <> Me.newDocGuid AndAlso docGuid <> Me.noDocGuid Then
            PictureEdit1.LoadAsync(Root.DataService.GetImageUrl(docGuid))
        End If
    End Sub

    Private _isInitialized As Boolean = False

    Private Sub InitControls()
        lblDescr.Text = ""
        btnAccept.Enabled = False
        btnPrev.Enabled = False
        btnNext.Enabled = False
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        Me.pIndex -= 1
        ' The index wraps around: with 3 rows, Prev from index 0 goes to 2, and Next from 2 goes
        ' back to 0.
        If (Me.pIndex < 0) Then Me.pIndex = Me.pCount - 1
        PopulateCurrent()
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Me.pIndex += 1
        If (Me.pIndex >= Me.pCount) Then Me.pIndex = 0
        PopulateCurrent()
    End Sub

    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        Dim docGuid As Guid = CType(PictureEdit1.Tag, Guid)

        If (docGuid = Me.newDocGuid) Then
            ' Es soll ein neues Bild erzeugt werden
            ' Prüfen ob Image-Id eingetragen wurde

            Dim newId As Guid = System.Guid.Empty
            ' A typed id other than the new-image marker is linked directly, and no picture is
            ' uploaded.
            If (Guid.TryParse(Me.txtImageId.Text, newId) AndAlso newId <> Me.newDocGuid) Then
                ' Image-Id ist ok, neue DocGuid wird verknüpft
                TrySetPhotoGuid(ItemCode, newId)
            Else
                Dim img As Image = PictureEdit1.Image
                If Not img Is Nothing Then
                    ' Kein Bild-Id, hochladen und verknüpfen
                    Dim resized As Image = PicsController.GetResizedImage(img, New Size(800, 600))
                    Dim data As Byte() = PicsController.ImageToBytes(resized)
                    ' The resized copy is disposed only when it is a separate object, because img
                    ' is still shown in PictureEdit1.
                    If resized IsNot Nothing AndAlso resized IsNot img Then resized.Dispose()
                    Dim md5 As Guid = PicsController.GetMD5(data)

                    Try
                        Dim dt As DataTable = Root.DataService.GetData("admin_SetFirstPhoto", New Object() {ItemCode, md5, data}).Tables(0)
                        ' Unlike TrySetPhotoGuid, this path reloads the panel only when an owner
                        ' form is set.
                        If (OwnerForm IsNot Nothing) Then
                            Me.OwnerForm.BindHeader()
                            Me.Populate()
                        End If
                    Catch ex As Exception
                        Utility.ShowError(ex.Message)
                    End Try
                End If
            End If
        Else
            ' An existing photo is linked only while a row is shown.
            If pIndex >= 0 Then
                TrySetPhotoGuid(ItemCode, docGuid)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Links g as the item's first photo, rebinds the owner's header when one is set and then
    ''' reloads the panel; errors are shown to the user rather than raised.
    ''' </summary>
    Private Sub TrySetPhotoGuid(itemCode As String, g As Guid)
        Try
            Dim dt As DataTable = Root.DataService.GetData("admin_SetFirstPhotoGuid", New Object() {itemCode, g}).Tables(0)
            If (OwnerForm IsNot Nothing) Then
                Me.OwnerForm.BindHeader()
            End If

            Me.Populate()
        Catch ex As Exception
            Utility.ShowError(ex.Message)
        End Try

    End Sub
End Class
