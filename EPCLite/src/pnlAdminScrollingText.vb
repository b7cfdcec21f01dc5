''' <summary>
''' Panel zur Verwaltung des Laufbalkens
''' </summary>
Public Class pnlAdminScrollingText
    Implements IAdminPanel

    ''' <summary>
    ''' Holt das aktuelle Laufbandtext aus der Datenbank
    ''' </summary>
    Private Sub RefreshDataInternal()
        ' Reads the stored text once and shows it in both the editor and the preview control, so
        ' the two start out equal.
        Dim sMessage As String = GetScrollingText()
        txtScrollingText.Text = sMessage
        CtlScrollingText1.SetMessage(sMessage)
    End Sub

    Public Function GetScrollingText() As String
        ' Takes the first cell of the first row of the first table returned for the ScrollingText
        ' setting, so that setting must have a row.
        Return Root.DataService.GetData("cat_AppSetting_Get", "ScrollingText").Tables(0).Rows(0)(0).ToString()
    End Function

    Public Function SetScrollingText(scrollingText As String) As Boolean
        ' Any exception from the save is caught and reported as False, so callers test the result
        ' instead of catching.
        Try
            Root.DataService.GetData("cat_AppSetting_Set", "ScrollingText", scrollingText)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim stext As String = txtScrollingText.Text
        Try
            If Not SetScrollingText(stext) Then
                Utility.ShowError("The scrolling text could not be saved.")
                Return
            End If
        Catch ex As Exception
        End Try
        ' Reloading makes the editor and preview show the stored text after a successful save;
        ' a failed save keeps the edits in the editor.
        RefreshDataInternal()
    End Sub

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        Dim stext As String = txtScrollingText.Text
        ' Only the preview control changes; nothing is stored until Save.
        CtlScrollingText1.SetMessage(stext)
    End Sub

    Public Property PanelInfo As PanelInfo Implements IAdminPanel.PanelInfo

    Public ReadOnly Property Control As Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InitPanel() Implements IAdminPanel.InitPanel
        ' Initialisation fills the editor and preview from the stored value.
        RefreshDataInternal()
    End Sub

    Private Sub IAdminPanel_RefreshData() Implements IAdminPanel.RefreshData
        ' Repeats the steps of RefreshDataInternal, so a refresh replaces any unsaved edits in the
        ' editor with the stored text.
        Dim sMessage As String = GetScrollingText()
        txtScrollingText.Text = sMessage
        CtlScrollingText1.SetMessage(sMessage)
    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive

    End Sub

    Public Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam

    End Sub
End Class
