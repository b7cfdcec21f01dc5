' Shows the server item list from the remote data service as editable text and writes the edited
' text back. FillItems turns each row into one line: the first column alone, or the first and
' second columns joined by a tab. SetItems turns the whole text into one delimited string and
' sends it. It reloads the list only if the save succeeds.
Imports System.Data.SqlClient
Imports DevExpress.XtraBars
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports System.Text
Imports DevExpress.XtraVerticalGrid

Public Class pnlAdminServerItemList
    Implements IAdminPanel

    Public Property PanelInfo As PanelInfo Implements IAdminPanel.PanelInfo

    Public ReadOnly Property Control As Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InitPanel() Implements IAdminPanel.InitPanel
        RefreshData()
    End Sub

    Public Sub RefreshData() Implements IAdminPanel.RefreshData
        FillItems()
    End Sub

    Public Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam
    End Sub

    Private Sub FillItems()
        Dim dt As DataTable

        ' Only the first result table is read. Column 0 holds the item and column 1 an optional
        ' second value.
        dt = Root.DataService.GetData("remote", "admin_ServerItemList_GetRows", New Object() {}).Tables(0)

        Dim sb As New StringBuilder
        For Each dr As DataRow In dt.Rows
            ' A null second column gives a bare line such as "A". Otherwise the line reads
            ' "A<tab>B", which is the same format SetItems parses back.
            If dr.IsNull(1) Then
                sb.AppendLine(dr(0).ToString)
            Else
                sb.AppendLine(String.Format("{0}{1}{2}", dr(0), vbTab, dr(1)))
            End If
        Next
        txtItems.Text = sb.ToString


    End Sub

    Private Sub SetItems()

        Dim sText As String = txtItems.Text

        ' Line breaks become "|" and tabs become ":". For example "A<tab>B<CRLF>C<CRLF>" becomes
        ' "A:B|C|", with a trailing "|" because AppendLine ends every line.
        sText = sText.Replace(vbCrLf, "|")
        sText = sText.Replace(vbTab, ":")

        Try
            Root.DataService.GetData("remote",
                                     "admin_ServerItemList_Set",
                                     New Object() {sText})
            ' Reloading after a successful save shows the stored state. On failure the edited text
            ' stays in place and only the error is shown.
            FillItems()
        Catch ex As Exception
            ShowError(ex.Message)

        End Try
    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive

    End Sub

    Private Sub lstLists_SelectedIndexChanged(sender As Object, e As EventArgs)
        FillItems()
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        FillItems()

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SetItems()
    End Sub


End Class
